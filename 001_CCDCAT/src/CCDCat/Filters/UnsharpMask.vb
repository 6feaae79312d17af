' A settings control for an unsharp mask that turns two track bar positions into radius and
' sharpen amounts, and raises Apply when the mouse is released on either bar so a listener can
' read both read-only properties.
Imports CCDCat.CCDCat.FilterControl
Namespace CCDCat.Filters
Public Class UnsharpMask
    Inherits System.Windows.Forms.UserControl
    Implements IFilterControl

    Public Event Apply() Implements IFilterControl.Apply

    Private _Radious As Double
    Private _Sharpen As Double

    Public ReadOnly Property Radious() As Double
        Get
            Return (_Radious)
        End Get
    End Property
    Public ReadOnly Property Sharpen() As Double
        Get
            Return (_Sharpen)
        End Get
    End Property

    Private Sub UnsharpMask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both values start at 1 until a bar is scrolled, whatever the bars' starting positions.
        _Radious = 1
        _Sharpen = 1
    End Sub

    Private Sub BarUnshGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarUnshGauss.Scroll
        ' Bar values are tenths, so a value of 15 gives a radius of 1.5.
        _Radious = BarUnshGauss.Value / 10
        TUnshBlurRadious.Text = _Radious.ToString
    End Sub

    Private Sub barUnshGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarUnshGauss.MouseUp
        ' Raising Apply on release rather than on Scroll runs the filter once per drag.
        RaiseEvent Apply()
    End Sub

    Private Sub BarUnshSharpen_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarUnshSharpen.Scroll
        _Sharpen = BarUnshSharpen.Value / 10
        TUnshSharpen.Text = _Sharpen.ToString
    End Sub

    Private Sub BarUnshSharpen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarUnshSharpen.MouseUp
        RaiseEvent Apply()
    End Sub
End Class
End Namespace
