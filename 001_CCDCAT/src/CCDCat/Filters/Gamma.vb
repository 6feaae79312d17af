Imports System.Windows.Forms.Control

Namespace CCDCat.Filters
Public Class Gamma
    Inherits System.Windows.Forms.UserControl
    Implements FilterControl.IFilterControl

    ''' <summary>
    ''' Raised on slider release and on each accepted text value outside a drag, so listeners may
    ''' get it twice for one change.
    ''' </summary>
    Public Event Apply() Implements FilterControl.IFilterControl.Apply
    ''' <summary>
    ''' True only while a mouse button is held during a slider scroll; keyboard scrolling leaves it
    ''' False.
    ''' </summary>
    Dim lScrolling As Boolean = False
    Private _Gamma As Double

    ''' <summary>
    ''' Setting this only stores the value; the slider, text box and Apply stay untouched.
    ''' </summary>
    Public Property Gamma() As Double
        Get
            Return _Gamma
        End Get
        Set(ByVal Value As Double)
            _Gamma = Value
        End Set
    End Property

    Private Sub Gamma_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts at 1 on load, overwriting any value set through Gamma before then.
        _Gamma = 1
    End Sub

    Private Sub BarGamma_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarGamma.Scroll
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        ' Slider counts hundredths: 0..500 gives 0..5, e.g. 100 gives 1.
        _Gamma = BarGamma.Value / 100
        ' Writing the text fires TGamma_TextChanged, which reparses it, sets the slider and may
        ' raise Apply.
        TGamma.Text = _Gamma
    End Sub

    Private Sub BarGamma_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarGamma.MouseUp
        lScrolling = False
        ' Raised on every release over the slider, even with no value change.
        RaiseEvent Apply()
    End Sub

    Private Sub TGamma_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TGamma.TextChanged
        ' Non-numeric text is ignored, so partial typing keeps the last accepted gamma.
        If IsNumeric(TGamma.Text) Then
            ' Typed values outside 1..5 leave gamma and slider unchanged.
            If CDbl(TGamma.Text) >= 1 And CDbl(TGamma.Text) <= 5 Then
                _Gamma = CDbl(TGamma.Text)
                ' CInt rounds, so 1.234 puts the slider at 123.
                BarGamma.Value = CInt(_Gamma * 100)
                ' While dragging, the text update skips Apply; MouseUp raises it once.
                If lScrolling = False Then
                    RaiseEvent Apply()
                End If

            End If
        End If

    End Sub
End Class
End Namespace
