' Keeps the settings of a filter in private fields, filled from track bars and check boxes, and
' exposes them through read-only properties. Each bar's Scroll handler copies the bar value into
' its field and echoes it in a label, while its MouseUp handler raises Apply. This means a
' listener is told once when the bar is released, not at every step. Check box changes update
' their flag and raise Apply at once, and a handler of Apply reads the current values back through
' the properties.
Namespace CCDCat.Filters
Public Class Clean
    Inherits System.Windows.Forms.UserControl
    Implements FilterControl.IFilterControl
    Public Event Apply() Implements FilterControl.IFilterControl.Apply


    ''' <summary>
    ''' These fields start from the designer's bar values and are then set by the handlers below.
    ''' </summary>
    Private _Radious As Double
    Private _PorcentClean As Double
    Private _PorcentRestore As Double
    ''' <summary>
    ''' Unlike the bar-backed fields, these two are not set in the constructor, so they stay False
    ''' until their check box raises CheckedChanged.
    ''' </summary>
    Private _Inverse As Boolean
    Private _ApplyMinimum As Boolean
    Private _MinimumSize As Integer
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The bar holds tenths of the radius; VB's / always yields a Double, so a bar value of 25
        ' gives 2.5, not 2.
        _Radious = BarClGauss.Value / 10
        _PorcentClean = BarClClean.Value
        _PorcentRestore = BarClSharpen.Value
        _MinimumSize = BarClnMinimum.Value

    End Sub


    Public ReadOnly Property Radious() As Double
        Get
            Return _Radious
        End Get
    End Property

    Public ReadOnly Property PorcentClean() As Double
        Get
            Return _PorcentClean
        End Get
    End Property

    Public ReadOnly Property PorcentRestore() As Double
        Get
            Return _PorcentRestore
        End Get
    End Property

    Public ReadOnly Property Inverse() As Boolean
        Get
            Return _Inverse
        End Get
    End Property

    Public ReadOnly Property ApplyMinimum() As Boolean
        Get
            Return _ApplyMinimum
        End Get
    End Property

    Public ReadOnly Property MinimumSize() As Integer
        Get
            Return _MinimumSize
        End Get
    End Property

    Private Sub Clean_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Raising Apply on release rather than in Scroll makes a drag from 10 to 40 cause one re-run
    ''' instead of one per step.
    ''' </summary>
    Private Sub BarClGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClGauss.MouseUp
        RaiseEvent Apply()
    End Sub

    Private Sub BarClGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClGauss.Scroll
        _Radious = BarClGauss.Value / 10
        ' The label shows the scaled radius, 2.5 for a bar at 25, rather than the raw bar value.
        TClBlurRadious.Text = _Radious
    End Sub

    Private Sub BarClClean_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClClean.Scroll
        _PorcentClean = BarClClean.Value
        TClClean.Text = _PorcentClean
    End Sub

    Private Sub BarClean_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClClean.MouseUp
        RaiseEvent Apply()
    End Sub
    Private Sub BarClSharpen_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClSharpen.Scroll
        _PorcentRestore = BarClSharpen.Value
        TClSharpen.Text = _PorcentRestore
    End Sub
    Private Sub BarSharpen_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClSharpen.MouseUp
        RaiseEvent Apply()
    End Sub
    ''' <summary>
    ''' The label and the stored size follow every change of the bar.
    ''' </summary>
    Private Sub BarClnMinimum_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClnMinimum.Scroll
        _MinimumSize = BarClnMinimum.Value
        TClnMinimum.Text = BarClnMinimum.Value
    End Sub

    Private Sub BarClnMinimum_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClnMinimum.MouseUp
        ' The field is refreshed from the bar on release. Apply follows only while the minimum is
        ' switched on, so moving this bar with it off triggers no run.
        _MinimumSize = BarClnMinimum.Value
        If _ApplyMinimum Then
            RaiseEvent Apply()
        End If
    End Sub

    Private Sub chkInv_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInv.CheckedChanged
        _Inverse = chkInv.Checked
        ' The caption of the percentage bar follows the chosen direction before Apply re-runs with
        ' the new flag.
        If _Inverse Then
            lSentido.Text = "% Realce del fondo:"
        Else
            lSentido.Text = "% Recuperación de detalle:"
        End If
        RaiseEvent Apply()
    End Sub

    Private Sub chkClnApplyMinimum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClnApplyMinimum.CheckedChanged
        _ApplyMinimum = chkClnApplyMinimum.Checked
        ' Apply is raised on unchecking as well as checking, so switching the minimum off also
        ' triggers a run.
        RaiseEvent Apply()
    End Sub
End Class
End Namespace
