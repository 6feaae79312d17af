' Keeps a blur radius set by a slider: scrolling updates the radius and its text box, and
' releasing the mouse raises Apply so a listener can rerun the filter.
Imports System.Windows.Forms.Control

Namespace CCDCat.Filters
Public Class GaussianBlur
    Inherits System.Windows.Forms.UserControl
    Implements FilterControl.IFilterControl
    Private _Radious As Double
    Private Sub GaussianBlur_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _Radious = 3
    End Sub

    Public ReadOnly Property Radious() As Double
        Get
            Return _Radious
        End Get
    End Property
    Public Event Apply() Implements FilterControl.IFilterControl.Apply

    Private Sub BarBlurGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarBlurGauss.MouseUp
        RaiseEvent Apply()
    End Sub

    Private Sub BarBlurGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarBlurGauss.Scroll
        ' Each slider step is a tenth of a unit, so a Value of 25 gives a radius of 2.5.
        _Radious = BarBlurGauss.Value / 10
        TBlurRadious.Text = _Radious.ToString
    End Sub
End Class
End Namespace
