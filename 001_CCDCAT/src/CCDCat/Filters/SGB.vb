' Holds the settings of an image filter panel, a UserControl that implements IFilterControl.
' Trackbar and checkbox handlers copy each control's value into private fields, scaling slider
' positions where needed, and the public properties read and write those same fields. Slider
' handlers update a text label while dragging but raise Apply only on mouse release, while
' checkbox handlers raise Apply at once. A host subscribes to Apply and then reads the properties.
' The Load handler resets most fields to defaults, so values set through properties before the
' control first loads are overwritten.
Imports CCDCat.CCDCat.FilterControl
Namespace CCDCat.Filters
Public Class SGB
    Inherits System.Windows.Forms.UserControl
    Implements IFilterControl

    ''' <summary>
    ''' Raised whenever a setting is committed; it carries no data, so listeners must read the
    ''' properties after it fires.
    ''' </summary>
    Public Event Apply() Implements IFilterControl.Apply

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set from the BarStDev slider divided by 500, so a slider value of 500 gives 1.0, the Load
    ''' default.
    ''' </summary>
    Public Property SigmaFactor() As Double
        Get
            Return _SigmaFactor
        End Get
        Set(ByVal Value As Double)
            _SigmaFactor = Value
        End Set
    End Property


    ''' <summary>
    ''' The slider handler stores the BarKernel value directly, so from the UI it is a whole number
    ''' despite the Double type.
    ''' </summary>
    Public Property KernelSize() As Double
        Get
            Return _KernelSize
        End Get
        Set(ByVal Value As Double)
            _KernelSize = Value
        End Set
    End Property


    Public Property SigmaHi() As Boolean
        Get
            Return _SigmaHi
        End Get
        Set(ByVal Value As Boolean)
            _SigmaHi = Value
        End Set
    End Property

    Public Property SigmaLow() As Boolean
        Get
            Return _SigmaLow
        End Get
        Set(ByVal Value As Boolean)
            _SigmaLow = Value
        End Set
    End Property

    Public Property CircularWindow() As Boolean
        Get
            Return _CircularWindow
        End Get
        Set(ByVal Value As Boolean)
            _CircularWindow = Value
        End Set
    End Property


    ''' <summary>
    ''' Copied unscaled from BarStDevAmount; the Load default is 100.
    ''' </summary>
    Public Property Amount() As Double
        Get
            Return _Amount
        End Get
        Set(ByVal Value As Double)
            _Amount = Value
        End Set
    End Property

    Public Property BorderProtection() As Boolean
        Get
            Return _BorderProtection
        End Get
        Set(ByVal Value As Boolean)
            _BorderProtection = Value
        End Set
    End Property

    ''' <summary>
    ''' A fraction: slider position divided by 100, so 50 becomes 0.5, although the TThreshold label
    ''' shows the raw 50.
    ''' </summary>
    Public Property Threshold() As Double
        Get
            Return _Threshold
        End Get
        Set(ByVal Value As Double)
            _Threshold = Value
        End Set
    End Property


    ''' <summary>
    ''' Taken straight from the BarBorderCutOff slider and treated as a percentage, default 50.
    ''' </summary>
    Public Property BorderCutOff() As Double
        Get
            Return _BorderCutOff
        End Get
        Set(ByVal Value As Double)
            _BorderCutOff = Value
        End Set
    End Property


    ''' <summary>
    ''' Size in pixels, default 3, taken unscaled from BarDetectSize.
    ''' </summary>
    Public Property DetectSize() As Integer
        Get
            Return _DetectSize
        End Get
        Set(ByVal Value As Integer)
            _DetectSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing fields shared by the properties and the UI handlers; writing a property sets only
    ''' the field and does not move the matching slider or checkbox.
    ''' </summary>
    Private _SigmaFactor As Double
    Private _KernelSize As Double
    Private _SigmaHi As Boolean
    Private _SigmaLow As Boolean ' Sigma usage
    Private _CircularWindow As Boolean

    Private _Amount As Double
    Private _BorderProtection As Boolean
    Private _Threshold As Double
    Private _BorderCutOff As Double
    Private _DetectSize As Integer
    ''' <summary>
    ''' ShowModel and Lagrange get no value in the Load handler, so they start as False until set.
    ''' </summary>
    Private _ShowModel As Boolean

    Public Property ShowModel() As Boolean
        Get
            Return _ShowModel
        End Get
        Set(ByVal Value As Boolean)
            _ShowModel = Value
        End Set
    End Property

    Private _Lagrange As Boolean

    Public Property Lagrange() As Boolean
        Get
            Return _Lagrange
        End Get
        Set(ByVal Value As Boolean)
            _Lagrange = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs when the control first loads and replaces any values assigned through the properties
    ''' earlier; it sets only the fields, not the sliders or labels.
    ''' </summary>
    Private Sub SGB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _SigmaFactor = 1.0
        _Amount = 100
        _Threshold = 0.5
        _CircularWindow = False
        _SigmaLow = True
        _SigmaHi = True
        _KernelSize = 2
        _BorderProtection = True
        _BorderCutOff = 50 ' %
        _DetectSize = 3 ' pixels

    End Sub

    ''' <summary>
    ''' Updates the value and label on every scroll step without raising Apply, so dragging does not
    ''' rerun the filter; the paired MouseUp handler commits the change.
    ''' </summary>
    Private Sub BarKernel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarKernel.Scroll
        _KernelSize = BarKernel.Value
        TKernel.Text = CStr(_KernelSize)

    End Sub

    Private Sub BarKernel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarKernel.MouseUp
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Dividing by 500 gives fine steps: one slider step is 0.002, and 250 steps give 0.5.
    ''' </summary>
    Private Sub BarStDev_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarStDev.Scroll
        _SigmaFactor = BarStDev.Value / 500
        TStdDev.Text = CStr(_SigmaFactor)
    End Sub

    Private Sub BarStDev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarStDev.MouseUp
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Checkbox changes apply immediately; CheckedChanged also fires when Checked is set from code,
    ''' which raises Apply as well.
    ''' </summary>
    Private Sub chkSigmaLow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSigmaLow.CheckedChanged
        _SigmaLow = chkSigmaLow.Checked
        RaiseEvent Apply()
    End Sub

    Private Sub chkSigmaHi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSigmaHi.CheckedChanged
        _SigmaHi = chkSigmaHi.Checked
        RaiseEvent Apply()
    End Sub

    Private Sub chkSgmCircular_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSgmCircular.CheckedChanged
        _CircularWindow = Not chkSgmCircular.Checked
        RaiseEvent Apply()
    End Sub

    Private Sub BarStDevAmount_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarStDevAmount.Scroll
        _Amount = BarStDevAmount.Value
        TStDevAmount.Text = CStr(_Amount)
    End Sub

    Private Sub BarStDevAmount_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarStDevAmount.MouseUp
        RaiseEvent Apply()
    End Sub

    Private Sub chkBorderProtection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBorderProtection.CheckedChanged
        _BorderProtection = chkBorderProtection.Checked
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' The label shows the slider position while the field keeps the fraction, so a slider at 75
    ''' shows 75 and stores 0.75.
    ''' </summary>
    Private Sub BarThreshold_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarThreshold.Scroll
        _Threshold = BarThreshold.Value / 100
        TThreshold.Text = CStr(BarThreshold.Value)
    End Sub

    Private Sub BarThreshold_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarThreshold.MouseUp
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Stored unscaled, so slider and label show the same number.
    ''' </summary>
    Private Sub BarBorderCutOff_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarBorderCutOff.Scroll
        _BorderCutOff = BarBorderCutOff.Value
        TCutOFF.Text = CStr(BarBorderCutOff.Value)
    End Sub

    Private Sub BarBorderCutOff_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarBorderCutOff.MouseUp
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Whole pixels straight from the slider; the label mirrors the stored value.
    ''' </summary>
    Private Sub BarDetectSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarDetectSize.Scroll
        _DetectSize = BarDetectSize.Value
        TDetectSize.Text = CStr(_DetectSize)
    End Sub

    Private Sub BarDetectSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarDetectSize.MouseUp
        RaiseEvent Apply()
    End Sub

    Private Sub chkShowModel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowModel.CheckedChanged
        _ShowModel = chkShowModel.Checked
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Like the other checkboxes, toggling raises Apply at once with no separate commit step.
    ''' </summary>
    Private Sub chkLagrange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLagrange.CheckedChanged
        _Lagrange = chkLagrange.Checked
        RaiseEvent Apply()
    End Sub
End Class
End Namespace
