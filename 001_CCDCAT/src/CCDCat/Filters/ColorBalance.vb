' Holds three color multipliers, one each for red, green and blue, and each is driven by a
' trackbar and a text box that are kept in step. A trackbar's Scroll handler derives the
' multiplier from the bar position and writes the matching percent into its text box. The text
' box's TextChanged handler parses that percent, derives the same multiplier, moves the bar and
' raises Apply. The shared lScrolling flag ties the two paths together, so a mouse drag raises
' Apply only once, from MouseUp. Listeners read the results through the three read-only
' properties.
Imports System.Windows.Forms

Namespace CCDCat.Filters
Public Class ColorBalance
    Implements FilterControl.IFilterControl

    Public Event Apply() Implements FilterControl.IFilterControl.Apply

    ''' <summary>
    ''' Channel multipliers. A zero setting gives 1, settings below zero fall toward 0, and settings
    ''' above zero rise toward 5 at the text path's limit of 100.
    ''' </summary>
    Private _redBalance As Double
    Private _greenBalance As Double
    Private _blueBalance As Double


    Public ReadOnly Property RedBalance() As Double
        Get
            Return _redBalance
        End Get
    End Property

    Public ReadOnly Property GreenBalance() As Double
        Get
            Return _greenBalance
        End Get
    End Property

    Public ReadOnly Property BlueBalance() As Double
        Get
            Return _blueBalance
        End Get
    End Property

    ''' <summary>
    ''' One flag shared by all three channels, true only while a trackbar is being dragged with a
    ''' mouse button held.
    ''' </summary>
    Private lScrolling As Boolean

    ''' <summary>
    ''' Sets every multiplier to 1 and clears the flag; the bars and text boxes themselves are not
    ''' touched here.
    ''' </summary>
    Private Sub ColorBalance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lScrolling = False
        _redBalance = 1
        _greenBalance = 1
        _blueBalance = 1
    End Sub

    Private Sub BarRedBalance_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarRedBalance.Scroll
        Dim value As Double
        ' This flag is set before writing the text box while a mouse button is down, so its
        ' TextChanged handler skips recomputing and raising Apply while the user drags. Apply is
        ' raised once, in MouseUp; keyboard and wheel changes raise it at once.
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        ' Bar positions are in tenths of a percent, so dividing by 1000 gives a fraction: 500
        ' gives 0.5 and a multiplier of 1 + 0.5 * 4 = 3, while -500 gives 1 - 0.5 = 0.5.
        value = (BarRedBalance.Value / 1000)
        If value = 0 Then
            _redBalance = 1
        ElseIf value > 0 Then
            _redBalance = 1 + value * 4
        ElseIf value < 0 Then
            _redBalance = 1 + value
        End If

        ' Dividing by 10 gives the percent shown, so 500 becomes "50". This assignment fires
        ' TextChanged, which recomputes the same multiplier unless lScrolling is set.
        TRedBalance.Text = CStr(BarRedBalance.Value / 10)

    End Sub

    ''' <summary>
    ''' Clears the flag left set by the drag and raises the single Apply for it.
    ''' </summary>
    Private Sub BarRedBalance_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarRedBalance.MouseUp
        lScrolling = False
        RaiseEvent Apply()
    End Sub

    Private Sub TRedBalance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TRedBalance.TextChanged
        Dim value As Double
        If lScrolling = False Then
            ' AndAlso keeps CDbl from running on text that IsNumeric rejects; only a number from
            ' -100 to 100 is taken.
            If IsNumeric(TRedBalance.Text) = True AndAlso CDbl(TRedBalance.Text) >= -100 AndAlso CDbl(TRedBalance.Text) <= 100 Then
                value = CDbl(TRedBalance.Text)
                If value = 0 Then
                    _redBalance = 1
                ElseIf value > 0 Then
                    ' Same curve as the Scroll handler but in percent units: 50 gives 1 + 50 / 25
                    ' = 3 and -50 gives 1 - 50 / 100 = 0.5, matching bar positions 500 and -500.
                    _redBalance = 1 + value / 25
                ElseIf value < 0 Then
                    _redBalance = 1 + value / 100
                End If

                ' Setting Value in code does not raise Scroll, so this does not loop back. CInt
                ' keeps one decimal of the percent, so "12.34" moves the bar to 123 while the
                ' multiplier uses 12.34.
                BarRedBalance.Value = CInt(value * 10)
                If lScrolling = False Then
                    RaiseEvent Apply()
                End If
            Else
                ' A lone sign or empty text is left alone so the user can keep typing. Any other
                ' invalid text becomes "0", which re-enters this handler and resets the multiplier
                ' to 1 with an Apply.
                If TRedBalance.Text <> "-" And TRedBalance.Text <> "+" And TRedBalance.Text <> "" Then
                    TRedBalance.Text = "0"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Green channel, with the same mapping and flag handling as the red Scroll handler.
    ''' </summary>
    Private Sub BarGreenBalance_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarGreenBalance.Scroll
        Dim value As Double
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        value = (BarGreenBalance.Value / 1000)
        If value = 0 Then
            _greenBalance = 1
        ElseIf value > 0 Then
            _greenBalance = 1 + value * 4
        ElseIf value < 0 Then
            _greenBalance = 1 + value
        End If
        TGreenBalance.Text = CStr(BarGreenBalance.Value / 10)


    End Sub

    ''' <summary>
    ''' Ends a green drag with one Apply.
    ''' </summary>
    Private Sub BarGreenBalance_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarGreenBalance.MouseUp
        lScrolling = False
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Green text path, with the same parsing, range and reset rules as the red text box.
    ''' </summary>
    Private Sub TGreenBalance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TGreenBalance.TextChanged
        Dim value As Double
        If lScrolling = False Then
            If IsNumeric(TGreenBalance.Text) = True AndAlso CDbl(TGreenBalance.Text) >= -100 AndAlso CDbl(TGreenBalance.Text) <= 100 Then
                value = CDbl(TGreenBalance.Text)
                If value = 0 Then
                    _greenBalance = 1
                ElseIf value > 0 Then
                    _greenBalance = 1 + value / 25
                ElseIf value < 0 Then
                    _greenBalance = 1 + value / 100
                End If

                BarGreenBalance.Value = CInt(value * 10)
                If lScrolling = False Then
                    RaiseEvent Apply()
                End If
            Else
                If TGreenBalance.Text <> "-" And TGreenBalance.Text <> "+" And TGreenBalance.Text <> "" Then
                    TGreenBalance.Text = "0"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blue channel, with the same mapping and flag handling as the red Scroll handler.
    ''' </summary>
    Private Sub BarBlueBalance_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarBlueBalance.Scroll
        Dim value As Double
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        value = (BarBlueBalance.Value / 1000)
        If value = 0 Then
            _blueBalance = 1
        ElseIf value > 0 Then
            _blueBalance = 1 + value * 4
        ElseIf value < 0 Then
            _blueBalance = 1 + value
        End If
        TBlueBalance.Text = CStr(BarBlueBalance.Value / 10)

    End Sub

    ''' <summary>
    ''' Ends a blue drag with one Apply.
    ''' </summary>
    Private Sub BarBlueBalance_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarBlueBalance.MouseUp
        lScrolling = False
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Blue text path, with the same parsing, range and reset rules as the red text box.
    ''' </summary>
    Private Sub TBlueBalance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBlueBalance.TextChanged
        Dim value As Double
        If lScrolling = False Then
            If IsNumeric(TBlueBalance.Text) = True AndAlso CDbl(TBlueBalance.Text) >= -100 AndAlso CDbl(TBlueBalance.Text) <= 100 Then
                value = CDbl(TBlueBalance.Text)
                If value = 0 Then
                    _blueBalance = 1
                ElseIf value > 0 Then
                    _blueBalance = 1 + value / 25
                ElseIf value < 0 Then
                    _blueBalance = 1 + value / 100
                End If

                BarBlueBalance.Value = CInt(value * 10)
                If lScrolling = False Then
                    RaiseEvent Apply()
                End If
            Else
                If TBlueBalance.Text <> "-" And TBlueBalance.Text <> "+" And TBlueBalance.Text <> "" Then
                    TBlueBalance.Text = "0"
                End If
            End If
        End If
    End Sub
End Class
End Namespace
