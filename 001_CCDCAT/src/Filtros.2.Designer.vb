Partial Class Filtros
    Inherits System.Windows.Forms.Form

    Private bStart As Boolean
    Private lScrolling As Boolean
    Private DSFilter As System.Data.DataSet
    Private MatrixSize As Integer
    Private Kernel As Single(,)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

    Friend WithEvents TSelectiveUnsharpAmount As System.Windows.Forms.Label
    Friend WithEvents BarSelectiveUnsharpFactor As System.Windows.Forms.TrackBar
    Friend WithEvents TSelectiveUnsharpFactor As System.Windows.Forms.Label
    Friend WithEvents Preview1 As Preview
    Friend WithEvents TSelectiveUnsharpSize As System.Windows.Forms.Label
    Friend WithEvents BarSelectiveUnsharpAmount As System.Windows.Forms.TrackBar
    Friend WithEvents BarSelectiveUnsharpSize As System.Windows.Forms.TrackBar
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkUnshSigmaLow As System.Windows.Forms.CheckBox
    Friend WithEvents tabSelectiveUnsharpMask As System.Windows.Forms.TabPage
    Friend WithEvents chkUnshSigmaHi As System.Windows.Forms.CheckBox
    Friend WithEvents TBlurRadious As System.Windows.Forms.Label
    Friend WithEvents TStDevAmount As System.Windows.Forms.Label
    Friend WithEvents TVigPercent As System.Windows.Forms.Label
    Friend WithEvents BarVigPercent As System.Windows.Forms.TrackBar
    Friend WithEvents BarVigGauss As System.Windows.Forms.TrackBar
    Friend WithEvents BarStDevAmount As System.Windows.Forms.TrackBar
    Friend WithEvents TVigBlurRadious As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TUnshSharpen As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents BarUnshGauss As System.Windows.Forms.TrackBar
    Friend WithEvents BarGamma As System.Windows.Forms.TrackBar
    Friend WithEvents chkVigCircularKernel As System.Windows.Forms.CheckBox
    Friend WithEvents TGamma As System.Windows.Forms.TextBox
    Friend WithEvents TabFilters As System.Windows.Forms.TabControl
    Friend WithEvents chkSgmCircular As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinMaxCircularKernel As System.Windows.Forms.CheckBox
    Friend WithEvents optAbsDif As System.Windows.Forms.RadioButton
    Friend WithEvents BarClnMinimum As System.Windows.Forms.TrackBar
    Friend WithEvents TClnMinimum As System.Windows.Forms.Label
    Friend WithEvents TUnshBlurRadious As System.Windows.Forms.Label
    Friend WithEvents BarVigSize As System.Windows.Forms.TrackBar
    Friend WithEvents TVigSize As System.Windows.Forms.Label
    Friend WithEvents chkClnApplyMinimum As System.Windows.Forms.CheckBox
    Friend WithEvents chkApplyGamma As System.Windows.Forms.CheckBox
    Friend WithEvents TVigGamma As System.Windows.Forms.TextBox
    Friend WithEvents BarVigGamma As System.Windows.Forms.TrackBar
    Friend WithEvents chkApplyMinimum As System.Windows.Forms.CheckBox
    Friend WithEvents tabMedian As System.Windows.Forms.TabPage
    Friend WithEvents TMinMaxPorcent As System.Windows.Forms.Label
    Friend WithEvents optMaximum As System.Windows.Forms.RadioButton
    Friend WithEvents optMinimum As System.Windows.Forms.RadioButton
    Friend WithEvents TMedianPorcent As System.Windows.Forms.Label
    Friend WithEvents BarMEdianPorcent As System.Windows.Forms.TrackBar
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents BarMedianSize As System.Windows.Forms.TrackBar
    Friend WithEvents TClSharpen As System.Windows.Forms.Label
    Friend WithEvents TMedianSize As System.Windows.Forms.Label
    Friend WithEvents grdConvolution As System.Windows.Forms.DataGrid
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents opt9x9 As System.Windows.Forms.RadioButton
    Friend WithEvents BarMinMaxSize As System.Windows.Forms.TrackBar
    Friend WithEvents opt7x7 As System.Windows.Forms.RadioButton
    Friend WithEvents TMinMaxSize As System.Windows.Forms.Label
    Friend WithEvents opt5x5 As System.Windows.Forms.RadioButton
    Friend WithEvents BarMinMaxPorcent As System.Windows.Forms.TrackBar
    Friend WithEvents opt3x3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cMatrix As System.Windows.Forms.ComboBox
    Friend WithEvents tabMinMax As System.Windows.Forms.TabPage
    Friend WithEvents tabGamma As System.Windows.Forms.TabPage
    Friend WithEvents tabConvolution As System.Windows.Forms.TabPage
    Friend WithEvents chkInv As System.Windows.Forms.CheckBox
    Friend WithEvents lSentido As System.Windows.Forms.Label
    Friend WithEvents lShrp As System.Windows.Forms.Label
    Friend WithEvents gOptVigneting As System.Windows.Forms.GroupBox
    Friend WithEvents optDiferencia As System.Windows.Forms.RadioButton
    Friend WithEvents chkSigmaLow As System.Windows.Forms.CheckBox
    Friend WithEvents tabClean As System.Windows.Forms.TabPage
    Friend WithEvents tabUnsharp As System.Windows.Forms.TabPage
    Friend WithEvents tabVigneting As System.Windows.Forms.TabPage
    Friend WithEvents tabBlur As System.Windows.Forms.TabPage
    Friend WithEvents tabBrightness As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TContrast As System.Windows.Forms.TextBox
    Friend WithEvents chkSigmaHi As System.Windows.Forms.CheckBox
    Friend WithEvents TSaturation As System.Windows.Forms.TextBox
    Friend WithEvents TBrightness As System.Windows.Forms.TextBox
    Friend WithEvents BarSaturation As System.Windows.Forms.TrackBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BarContrast As System.Windows.Forms.TrackBar
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optDivision As System.Windows.Forms.RadioButton
    Friend WithEvents BarBrightness As System.Windows.Forms.TrackBar
    Friend WithEvents BarBlurGauss As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TKernel As System.Windows.Forms.Label
    Friend WithEvents BarClClean As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BarClGauss As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BarClSharpen As System.Windows.Forms.TrackBar
    Friend WithEvents BarUnshSharpen As System.Windows.Forms.TrackBar
    Friend WithEvents tabSigma As System.Windows.Forms.TabPage
    Friend WithEvents TClClean As System.Windows.Forms.Label
    Friend WithEvents TClBlurRadious As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TStdDev As System.Windows.Forms.Label
    Friend WithEvents BarStDev As System.Windows.Forms.TrackBar
    Friend WithEvents BarKernel As System.Windows.Forms.TrackBar
End Class
