' Holds the settings of an enhance or attenuate filter and lets the user change them with three
' track bars and a check box. Each bar's Scroll handler copies the bar position into its field and
' shows it in a text box. Each bar's MouseUp handler raises Apply, so a host listening through
' IFilterControl re-runs the filter once per drag rather than on every tick. The check box picks
' the method and raises Apply at once. The host reads the settings back through the properties.
Imports CCDCatImgLib

Namespace CCDCat.Filters
Public Class Enhance
    Inherits UserControl
    Implements CCDCat.FilterControl.IFilterControl

    Dim _SigmaFactor As Double
    Dim _KernelSize As Double
    Dim _Amount As Double
    Dim _method As CCDCatImgLib.Filters.Enhance.EnhanceAttenuate
    Public Event Apply() Implements FilterControl.IFilterControl.Apply

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


#Region "Propiedades"
    Public Property SigmaFactor() As Double
        Get
            Return _SigmaFactor
        End Get
        Set(ByVal Value As Double)
            _SigmaFactor = Value
        End Set
    End Property
    Public Property KernelSize() As Double
        Get
            Return _KernelSize
        End Get
        Set(ByVal Value As Double)
            _KernelSize = Value
        End Set
    End Property
    Public Property Amount() As Double
        Get
            Return _Amount
        End Get
        Set(ByVal Value As Double)
            _Amount = Value
        End Set
    End Property
    Public Property Method() As CCDCatImgLib.Filters.Enhance.EnhanceAttenuate
        Get
            Return _method
        End Get
        Set(ByVal Value As CCDCatImgLib.Filters.Enhance.EnhanceAttenuate)
            _method = Value
            ' Setting Checked raises CheckedChanged only when the state actually changes; that
            ' handler then reassigns the same method and raises Apply, so assigning the method
            ' already in effect raises nothing.
            chkAttenuate.Checked = (Value = CCDCatImgLib.Filters.Enhance.EnhanceAttenuate.Attenuate)
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Load runs before the control is first shown, so values set through the properties before
    ''' then are replaced by these defaults.
    ''' </summary>
    Private Sub Enhance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _SigmaFactor = 1
        _Amount = 100

        _KernelSize = 2
    End Sub
#Region "Kernel"
    Private Sub BarKernel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarKernel.Scroll
        ' Kernel size is the raw bar position, stored as a Double to match its property.
        _KernelSize = CDbl(BarKernel.Value)
        TKernel.Text = CStr(_KernelSize)
    End Sub

    Private Sub BarKernel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarKernel.MouseUp
        RaiseEvent Apply()
    End Sub
#End Region
#Region "StdDev"
    Private Sub BarStDev_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarStDev.Scroll
        ' The bar works in hundredths: a position of 150 gives a sigma factor of 1.5.
        _SigmaFactor = CDbl(BarStDev.Value) / 100.0
        TStdDev.Text = CStr(_SigmaFactor)
    End Sub

    Private Sub BarStDev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarStDev.MouseUp
        RaiseEvent Apply()
    End Sub
#End Region
#Region "Amount"
    Private Sub BarStDevAmount_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarStDevAmount.Scroll
        _Amount = CDbl(BarStDevAmount.Value)
        TStDevAmount.Text = CStr(_Amount)
    End Sub

    Private Sub BarStDevAmount_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarStDevAmount.MouseUp
        RaiseEvent Apply()
    End Sub
#End Region


    Private Sub chkAttenuate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAttenuate.CheckedChanged
        If chkAttenuate.Checked Then
            _method = CCDCatImgLib.Filters.Enhance.EnhanceAttenuate.Attenuate
        Else
            _method = CCDCatImgLib.Filters.Enhance.EnhanceAttenuate.Enhance
        End If
        RaiseEvent Apply()
    End Sub
End Class
End Namespace
