Imports System.Math
Namespace CCDCat.Filters
''' <summary>
''' Holds three adjustment values (brightness, contrast, saturation), each edited through a paired
''' slider and text box kept in step with each other, and raises Apply whenever a value has settled.
''' </summary>
Public Class HSLFiltering
    Inherits System.Windows.Forms.UserControl
    Implements FilterControl.IFilterControl
    ''' <summary>
    ''' Brightness and saturation run from -1 to 1; contrast is a multiplier from 0 (box -100) to 5
    ''' (box 100).
    ''' </summary>
    Private _Brightness, _Contrast, _Saturation As Double
    ''' <summary>
    ''' Raised when a slider is released after a mouse drag, or when a text box holds a valid value.
    ''' </summary>
    Public Event Apply() Implements FilterControl.IFilterControl.Apply
    ''' <summary>
    ''' True while a slider is being dragged, so the TextChanged raised by the slider's own text
    ''' update neither moves the slider back nor raises Apply; MouseUp clears it and raises Apply
    ''' once.
    ''' </summary>
    Private lScrolling As Boolean
    Public ReadOnly Property Brightness() As Double
        Get
            Return _Brightness
        End Get
    End Property

    Public ReadOnly Property Contrast() As Double
        Get
            Return _Contrast
        End Get
    End Property
    Public ReadOnly Property Saturation() As Double
        Get
            Return _Saturation
        End Get
    End Property

    Private Sub HSLFiltering_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lScrolling = False
        _Brightness = 0
        ' Contrast is a multiplier, so 1 is the neutral value shown as "0".
        _Contrast = 1
        _Saturation = 0

    End Sub

    Private Sub BarBrightness_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarBrightness.Scroll
        ' Only a held mouse button sets the flag, so a keyboard move leaves it False and the text
        ' update below applies the value and raises Apply at once.
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        ' Bar -1000..1000 maps to -1..1 and the box shows percent: bar 250 gives 0.25, shown as
        ' 25.
        _Brightness = BarBrightness.Value / 1000
        ' The Double becomes the box's text by implicit conversion, which fires
        ' TBrightness_TextChanged.
        TBrightness.Text = _Brightness * 100.0
    End Sub
    Private Sub BarBrightness_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarBrightness.MouseUp
        lScrolling = False
        ' One Apply for the whole drag, using the value left by the last Scroll.
        RaiseEvent Apply()
    End Sub

    Private Sub TBrightness_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBrightness.TextChanged
        If lScrolling = False Then
            ' Text that is not numeric or lies outside -100..100 is reset to "0" below, which
            ' re-enters this handler and applies zero; typing 150 ends with brightness 0 and Apply
            ' raised.
            If IsNumeric(TBrightness.Text) AndAlso (CDbl(TBrightness.Text) >= -100 And CDbl(TBrightness.Text) <= 100) Then
                _Brightness = CDbl(TBrightness.Text) / 100
                ' The inverse of the slider mapping: box 25 gives 0.25, then bar 250.
                BarBrightness.Value = _Brightness * 1000
                If lScrolling = False Then RaiseEvent Apply()
            ElseIf Not TBrightness.Text = "-" And Not TBrightness.Text = "+" And Not TBrightness.Text = "" Then
                TBrightness.Text = "0"
            End If
        End If
    End Sub

    Private Sub BarContrast_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarContrast.Scroll
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        Dim contrastRaw As Double
        contrastRaw = BarContrast.Value / 1000
        If contrastRaw = 0 Then
            _Contrast = 1
        ElseIf contrastRaw > 0 Then
            ' Positive side stretches to 1..5, negative to 0..1. Bar 500 gives 3, bar -500 gives
            ' 0.5.
            _Contrast = 1 + contrastRaw * 4.0
        ElseIf contrastRaw < 0 Then
            ' Bar -1000 gives a contrast of 0, the low end of the range.
            _Contrast = 1 + contrastRaw
        End If
        ' The box shows the bar position, not the multiplier: bar 500 shows 50 while _Contrast is
        ' 3.
        TContrast.Text = BarContrast.Value / 10
    End Sub
    Private Sub BarContrast_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarContrast.MouseUp
        lScrolling = False
        RaiseEvent Apply()
    End Sub

    Private Sub TContrast_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TContrast.TextChanged
        If lScrolling = False Then
            If IsNumeric(TContrast.Text) AndAlso (CDbl(TContrast.Text) >= -100 And CDbl(TContrast.Text) <= 100) Then
                Dim contrastRaw As Double
                contrastRaw = CDbl(TContrast.Text)
                If contrastRaw = 0 Then
                    _Contrast = 1
                ElseIf contrastRaw > 0 Then
                    ' Same curve as the slider, in box units: box 50 gives 1 + 50/25 = 3, matching
                    ' bar 500.
                    _Contrast = 1 + contrastRaw / 25.0
                ElseIf contrastRaw < 0 Then
                    ' Box -50 gives 0.5 and box -100 gives 0, matching bars -500 and -1000.
                    _Contrast = 1 + contrastRaw / 100.0
                End If
                ' Box 50 puts the bar at 500, the inverse of the text shown by BarContrast_Scroll.
                BarContrast.Value = contrastRaw * 10
                If lScrolling = False Then RaiseEvent Apply()
            ElseIf Not TContrast.Text = "-" And Not TContrast.Text = "+" And Not TContrast.Text = "" Then
                ' Invalid contrast text resets to "0", which re-enters this handler and restores
                ' the neutral multiplier of 1.
                TContrast.Text = "0"
            End If
        End If
    End Sub

    Private Sub BarSaturation_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarSaturation.Scroll
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        ' Same mapping as brightness: bar -300 gives -0.3, shown as -30.
        _Saturation = BarSaturation.Value / 1000
        TSaturation.Text = _Saturation * 100.0
    End Sub
    Private Sub BarSaturation_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarSaturation.MouseUp
        lScrolling = False
        RaiseEvent Apply()
    End Sub

    Private Sub TSaturation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSaturation.TextChanged
        If lScrolling = False Then
            If IsNumeric(TSaturation.Text) AndAlso (CDbl(TSaturation.Text) >= -100 And CDbl(TSaturation.Text) <= 100) Then
                _Saturation = CDbl(TSaturation.Text) / 100
                ' Box -30 gives -0.3, then bar -300.
                BarSaturation.Value = _Saturation * 1000
                If lScrolling = False Then RaiseEvent Apply()
            ElseIf Not TSaturation.Text = "-" And Not TSaturation.Text = "+" And Not TSaturation.Text = "" Then
                ' Out-of-range or non-numeric text falls back to zero saturation through a second
                ' pass of this handler.
                TSaturation.Text = "0"
            End If
        End If
    End Sub

End Class
End Namespace
