Option Strict Off
Option Explicit On 
Partial Public Class Filtros
	Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

	'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
	'Puede modificarse utilizando el Diseñador de Windows Forms. 
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Filtros))
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.gOptVigneting = New System.Windows.Forms.GroupBox
        Me.optAbsDif = New System.Windows.Forms.RadioButton
        Me.optDivision = New System.Windows.Forms.RadioButton
        Me.optDiferencia = New System.Windows.Forms.RadioButton
        Me.lSentido = New System.Windows.Forms.Label
        Me.TClClean = New System.Windows.Forms.Label
        Me.TClBlurRadious = New System.Windows.Forms.Label
        Me.BarClClean = New System.Windows.Forms.TrackBar
        Me.lShrp = New System.Windows.Forms.Label
        Me.BarClGauss = New System.Windows.Forms.TrackBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkInv = New System.Windows.Forms.CheckBox
        Me.TClSharpen = New System.Windows.Forms.Label
        Me.BarClSharpen = New System.Windows.Forms.TrackBar
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.toolTipGraph = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Preview1 = New CCDCAT.Preview
        Me.chkNewImage = New System.Windows.Forms.CheckBox
        Me.chkHold = New System.Windows.Forms.CheckBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.TabFilters = New System.Windows.Forms.TabControl
        Me.tabClean = New System.Windows.Forms.TabPage
        Me.TClnMinimum = New System.Windows.Forms.Label
        Me.BarClnMinimum = New System.Windows.Forms.TrackBar
        Me.chkClnApplyMinimum = New System.Windows.Forms.CheckBox
        Me.tabSigma = New System.Windows.Forms.TabPage
        Me.Label19 = New System.Windows.Forms.Label
        Me.BarStDevAmount = New System.Windows.Forms.TrackBar
        Me.TStDevAmount = New System.Windows.Forms.Label
        Me.chkSgmCircular = New System.Windows.Forms.CheckBox
        Me.chkSigmaLow = New System.Windows.Forms.CheckBox
        Me.chkSigmaHi = New System.Windows.Forms.CheckBox
        Me.BarStDev = New System.Windows.Forms.TrackBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.TKernel = New System.Windows.Forms.Label
        Me.BarKernel = New System.Windows.Forms.TrackBar
        Me.TStdDev = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.tabUnsharp = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.BarUnshSharpen = New System.Windows.Forms.TrackBar
        Me.TUnshBlurRadious = New System.Windows.Forms.Label
        Me.BarUnshGauss = New System.Windows.Forms.TrackBar
        Me.TUnshSharpen = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tabVigneting = New System.Windows.Forms.TabPage
        Me.chkVigCircularKernel = New System.Windows.Forms.CheckBox
        Me.TVigSize = New System.Windows.Forms.Label
        Me.BarVigSize = New System.Windows.Forms.TrackBar
        Me.chkApplyGamma = New System.Windows.Forms.CheckBox
        Me.TVigGamma = New System.Windows.Forms.TextBox
        Me.BarVigGamma = New System.Windows.Forms.TrackBar
        Me.chkApplyMinimum = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.BarVigPercent = New System.Windows.Forms.TrackBar
        Me.TVigBlurRadious = New System.Windows.Forms.Label
        Me.BarVigGauss = New System.Windows.Forms.TrackBar
        Me.TVigPercent = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.tabBlur = New System.Windows.Forms.TabPage
        Me.TBlurRadious = New System.Windows.Forms.Label
        Me.BarBlurGauss = New System.Windows.Forms.TrackBar
        Me.Label11 = New System.Windows.Forms.Label
        Me.tabGamma = New System.Windows.Forms.TabPage
        Me.TGamma = New System.Windows.Forms.TextBox
        Me.BarGamma = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.tabBrightness = New System.Windows.Forms.TabPage
        Me.TContrast = New System.Windows.Forms.TextBox
        Me.TSaturation = New System.Windows.Forms.TextBox
        Me.TBrightness = New System.Windows.Forms.TextBox
        Me.BarSaturation = New System.Windows.Forms.TrackBar
        Me.Label12 = New System.Windows.Forms.Label
        Me.BarContrast = New System.Windows.Forms.TrackBar
        Me.Label13 = New System.Windows.Forms.Label
        Me.BarBrightness = New System.Windows.Forms.TrackBar
        Me.Label14 = New System.Windows.Forms.Label
        Me.tabMinMax = New System.Windows.Forms.TabPage
        Me.chkMinMaxCircularKernel = New System.Windows.Forms.CheckBox
        Me.optMaximum = New System.Windows.Forms.RadioButton
        Me.optMinimum = New System.Windows.Forms.RadioButton
        Me.TMinMaxSize = New System.Windows.Forms.Label
        Me.BarMinMaxSize = New System.Windows.Forms.TrackBar
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.BarMinMaxPorcent = New System.Windows.Forms.TrackBar
        Me.TMinMaxPorcent = New System.Windows.Forms.Label
        Me.tabSelectiveUnsharpMask = New System.Windows.Forms.TabPage
        Me.chkUnshSigmaLow = New System.Windows.Forms.CheckBox
        Me.chkUnshSigmaHi = New System.Windows.Forms.CheckBox
        Me.TSelectiveUnsharpSize = New System.Windows.Forms.Label
        Me.BarSelectiveUnsharpSize = New System.Windows.Forms.TrackBar
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.BarSelectiveUnsharpAmount = New System.Windows.Forms.TrackBar
        Me.TSelectiveUnsharpAmount = New System.Windows.Forms.Label
        Me.TSelectiveUnsharpFactor = New System.Windows.Forms.Label
        Me.BarSelectiveUnsharpFactor = New System.Windows.Forms.TrackBar
        Me.Label17 = New System.Windows.Forms.Label
        Me.tabConvolution = New System.Windows.Forms.TabPage
        Me.cMatrix = New System.Windows.Forms.ComboBox
        Me.grdConvolution = New System.Windows.Forms.DataGrid
        Me.Label4 = New System.Windows.Forms.Label
        Me.opt9x9 = New System.Windows.Forms.RadioButton
        Me.opt5x5 = New System.Windows.Forms.RadioButton
        Me.opt3x3 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.opt7x7 = New System.Windows.Forms.RadioButton
        Me.tabMedian = New System.Windows.Forms.TabPage
        Me.TMedianSize = New System.Windows.Forms.Label
        Me.BarMedianSize = New System.Windows.Forms.TrackBar
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.BarMEdianPorcent = New System.Windows.Forms.TrackBar
        Me.TMedianPorcent = New System.Windows.Forms.Label
        Me.gOptVigneting.SuspendLayout()
        CType(Me.BarClClean, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarClGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarClSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabFilters.SuspendLayout()
        Me.tabClean.SuspendLayout()
        CType(Me.BarClnMinimum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSigma.SuspendLayout()
        CType(Me.BarStDevAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarStDev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUnsharp.SuspendLayout()
        CType(Me.BarUnshSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarUnshGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabVigneting.SuspendLayout()
        CType(Me.BarVigSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarVigGamma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarVigPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarVigGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBlur.SuspendLayout()
        CType(Me.BarBlurGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGamma.SuspendLayout()
        CType(Me.BarGamma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBrightness.SuspendLayout()
        CType(Me.BarSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMinMax.SuspendLayout()
        CType(Me.BarMinMaxSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarMinMaxPorcent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSelectiveUnsharpMask.SuspendLayout()
        CType(Me.BarSelectiveUnsharpSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarSelectiveUnsharpAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarSelectiveUnsharpFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabConvolution.SuspendLayout()
        CType(Me.grdConvolution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMedian.SuspendLayout()
        CType(Me.BarMedianSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarMEdianPorcent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgLst
        '
        Me.imgLst.ImageSize = New System.Drawing.Size(22, 22)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
        '
        'gOptVigneting
        '
        Me.gOptVigneting.Controls.Add(Me.optAbsDif)
        Me.gOptVigneting.Controls.Add(Me.optDivision)
        Me.gOptVigneting.Controls.Add(Me.optDiferencia)
        Me.gOptVigneting.Location = New System.Drawing.Point(24, 122)
        Me.gOptVigneting.Name = "gOptVigneting"
        Me.gOptVigneting.Size = New System.Drawing.Size(282, 41)
        Me.gOptVigneting.TabIndex = 17
        Me.gOptVigneting.TabStop = False
        Me.gOptVigneting.Text = "Operación"
        Me.gOptVigneting.Visible = False
        '
        'optAbsDif
        '
        Me.optAbsDif.Location = New System.Drawing.Point(89, 18)
        Me.optAbsDif.Name = "optAbsDif"
        Me.optAbsDif.Size = New System.Drawing.Size(122, 13)
        Me.optAbsDif.TabIndex = 3
        Me.optAbsDif.Text = "Diferencia absoluta"
        Me.optAbsDif.Visible = False
        '
        'optDivision
        '
        Me.optDivision.Location = New System.Drawing.Point(213, 19)
        Me.optDivision.Name = "optDivision"
        Me.optDivision.Size = New System.Drawing.Size(64, 13)
        Me.optDivision.TabIndex = 2
        Me.optDivision.Text = "División"
        '
        'optDiferencia
        '
        Me.optDiferencia.Checked = True
        Me.optDiferencia.Location = New System.Drawing.Point(10, 18)
        Me.optDiferencia.Name = "optDiferencia"
        Me.optDiferencia.Size = New System.Drawing.Size(73, 13)
        Me.optDiferencia.TabIndex = 1
        Me.optDiferencia.TabStop = True
        Me.optDiferencia.Text = "Diferencia"
        '
        'lSentido
        '
        Me.lSentido.AutoSize = True
        Me.lSentido.Location = New System.Drawing.Point(23, 71)
        Me.lSentido.Name = "lSentido"
        Me.lSentido.Size = New System.Drawing.Size(142, 16)
        Me.lSentido.TabIndex = 12
        Me.lSentido.Text = "% Recuperación de detalle:"
        '
        'TClClean
        '
        Me.TClClean.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClClean.Location = New System.Drawing.Point(261, 49)
        Me.TClClean.Name = "TClClean"
        Me.TClClean.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClClean.Size = New System.Drawing.Size(42, 20)
        Me.TClClean.TabIndex = 11
        Me.TClClean.Text = "5"
        Me.TClClean.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TClBlurRadious
        '
        Me.TClBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClBlurRadious.Location = New System.Drawing.Point(261, 27)
        Me.TClBlurRadious.Name = "TClBlurRadious"
        Me.TClBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TClBlurRadious.TabIndex = 8
        Me.TClBlurRadious.Text = "3"
        Me.TClBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarClClean
        '
        Me.BarClClean.AutoSize = False
        Me.BarClClean.Location = New System.Drawing.Point(167, 50)
        Me.BarClClean.Maximum = 100
        Me.BarClClean.Name = "BarClClean"
        Me.BarClClean.Size = New System.Drawing.Size(92, 16)
        Me.BarClClean.TabIndex = 10
        Me.BarClClean.TickFrequency = 10
        Me.BarClClean.Value = 5
        '
        'lShrp
        '
        Me.lShrp.AutoSize = True
        Me.lShrp.Location = New System.Drawing.Point(23, 50)
        Me.lShrp.Name = "lShrp"
        Me.lShrp.Size = New System.Drawing.Size(115, 16)
        Me.lShrp.TabIndex = 9
        Me.lShrp.Text = "% Limpieza del fondo:"
        Me.lShrp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarClGauss
        '
        Me.BarClGauss.AutoSize = False
        Me.BarClGauss.LargeChange = 10
        Me.BarClGauss.Location = New System.Drawing.Point(167, 29)
        Me.BarClGauss.Maximum = 500
        Me.BarClGauss.Minimum = 2
        Me.BarClGauss.Name = "BarClGauss"
        Me.BarClGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarClGauss.TabIndex = 7
        Me.BarClGauss.TickFrequency = 50
        Me.BarClGauss.Value = 30
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Radio de desenfoque:"
        '
        'chkInv
        '
        Me.chkInv.Location = New System.Drawing.Point(25, 89)
        Me.chkInv.Name = "chkInv"
        Me.chkInv.Size = New System.Drawing.Size(84, 24)
        Me.chkInv.TabIndex = 16
        Me.chkInv.Text = "Realimentar"
        '
        'TClSharpen
        '
        Me.TClSharpen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClSharpen.Location = New System.Drawing.Point(261, 70)
        Me.TClSharpen.Name = "TClSharpen"
        Me.TClSharpen.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClSharpen.Size = New System.Drawing.Size(42, 20)
        Me.TClSharpen.TabIndex = 14
        Me.TClSharpen.Text = "10"
        Me.TClSharpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarClSharpen
        '
        Me.BarClSharpen.AutoSize = False
        Me.BarClSharpen.Location = New System.Drawing.Point(167, 71)
        Me.BarClSharpen.Maximum = 100
        Me.BarClSharpen.Minimum = 1
        Me.BarClSharpen.Name = "BarClSharpen"
        Me.BarClSharpen.Size = New System.Drawing.Size(92, 16)
        Me.BarClSharpen.TabIndex = 13
        Me.BarClSharpen.TickFrequency = 10
        Me.BarClSharpen.Value = 10
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Preview1)
        Me.Panel2.Controls.Add(Me.chkNewImage)
        Me.Panel2.Controls.Add(Me.chkHold)
        Me.Panel2.Controls.Add(Me.cmdApply)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.TabFilters)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(637, 305)
        Me.Panel2.TabIndex = 2
        '
        'Preview1
        '
        Me.Preview1.Image = Nothing
        Me.Preview1.Location = New System.Drawing.Point(377, 0)
        Me.Preview1.Name = "Preview1"
        Me.Preview1.Size = New System.Drawing.Size(255, 255)
        Me.Preview1.TabIndex = 29
        '
        'chkNewImage
        '
        Me.chkNewImage.Location = New System.Drawing.Point(379, 279)
        Me.chkNewImage.Name = "chkNewImage"
        Me.chkNewImage.Size = New System.Drawing.Size(178, 19)
        Me.chkNewImage.TabIndex = 28
        Me.chkNewImage.Text = "Crear una imagen nueva"
        '
        'chkHold
        '
        Me.chkHold.Location = New System.Drawing.Point(379, 260)
        Me.chkHold.Name = "chkHold"
        Me.chkHold.Size = New System.Drawing.Size(178, 19)
        Me.chkHold.TabIndex = 27
        Me.chkHold.Text = "Mantener valores de filtros"
        '
        'cmdApply
        '
        Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdApply.ImageIndex = 2
        Me.cmdApply.ImageList = Me.imgLst
        Me.cmdApply.Location = New System.Drawing.Point(558, 264)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(28, 28)
        Me.cmdApply.TabIndex = 26
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCancel.ImageIndex = 3
        Me.cmdCancel.ImageList = Me.imgLst
        Me.cmdCancel.Location = New System.Drawing.Point(588, 264)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
        Me.cmdCancel.TabIndex = 25
        '
        'TabFilters
        '
        Me.TabFilters.Controls.Add(Me.tabClean)
        Me.TabFilters.Controls.Add(Me.tabBlur)
        Me.TabFilters.Controls.Add(Me.tabUnsharp)
        Me.TabFilters.Controls.Add(Me.tabSelectiveUnsharpMask)
        Me.TabFilters.Controls.Add(Me.tabVigneting)
        Me.TabFilters.Controls.Add(Me.tabSigma)
        Me.TabFilters.Controls.Add(Me.tabGamma)
        Me.TabFilters.Controls.Add(Me.tabBrightness)
        Me.TabFilters.Controls.Add(Me.tabMinMax)
        Me.TabFilters.Controls.Add(Me.tabConvolution)
        Me.TabFilters.Controls.Add(Me.tabMedian)
        Me.TabFilters.Location = New System.Drawing.Point(0, 0)
        Me.TabFilters.Multiline = True
        Me.TabFilters.Name = "TabFilters"
        Me.TabFilters.SelectedIndex = 0
        Me.TabFilters.Size = New System.Drawing.Size(375, 302)
        Me.TabFilters.TabIndex = 23
        '
        'tabClean
        '
        Me.tabClean.Controls.Add(Me.TClnMinimum)
        Me.tabClean.Controls.Add(Me.BarClnMinimum)
        Me.tabClean.Controls.Add(Me.chkClnApplyMinimum)
        Me.tabClean.Controls.Add(Me.lShrp)
        Me.tabClean.Controls.Add(Me.BarClClean)
        Me.tabClean.Controls.Add(Me.TClBlurRadious)
        Me.tabClean.Controls.Add(Me.BarClGauss)
        Me.tabClean.Controls.Add(Me.TClClean)
        Me.tabClean.Controls.Add(Me.lSentido)
        Me.tabClean.Controls.Add(Me.Label2)
        Me.tabClean.Controls.Add(Me.TClSharpen)
        Me.tabClean.Controls.Add(Me.chkInv)
        Me.tabClean.Controls.Add(Me.BarClSharpen)
        Me.tabClean.Location = New System.Drawing.Point(4, 58)
        Me.tabClean.Name = "tabClean"
        Me.tabClean.Size = New System.Drawing.Size(367, 240)
        Me.tabClean.TabIndex = 0
        Me.tabClean.Tag = "Clean"
        Me.tabClean.Text = "Fondo"
        '
        'TClnMinimum
        '
        Me.TClnMinimum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClnMinimum.Location = New System.Drawing.Point(261, 112)
        Me.TClnMinimum.Name = "TClnMinimum"
        Me.TClnMinimum.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClnMinimum.Size = New System.Drawing.Size(42, 20)
        Me.TClnMinimum.TabIndex = 41
        Me.TClnMinimum.Text = "3"
        Me.TClnMinimum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarClnMinimum
        '
        Me.BarClnMinimum.AutoSize = False
        Me.BarClnMinimum.LargeChange = 2
        Me.BarClnMinimum.Location = New System.Drawing.Point(167, 114)
        Me.BarClnMinimum.Maximum = 15
        Me.BarClnMinimum.Minimum = 1
        Me.BarClnMinimum.Name = "BarClnMinimum"
        Me.BarClnMinimum.Size = New System.Drawing.Size(92, 16)
        Me.BarClnMinimum.TabIndex = 40
        Me.BarClnMinimum.TickFrequency = 2
        Me.BarClnMinimum.Value = 3
        '
        'chkClnApplyMinimum
        '
        Me.chkClnApplyMinimum.Location = New System.Drawing.Point(25, 111)
        Me.chkClnApplyMinimum.Name = "chkClnApplyMinimum"
        Me.chkClnApplyMinimum.TabIndex = 17
        Me.chkClnApplyMinimum.Text = "Aplicar mínimo"
        '
        'tabSigma
        '
        Me.tabSigma.Controls.Add(Me.Label19)
        Me.tabSigma.Controls.Add(Me.BarStDevAmount)
        Me.tabSigma.Controls.Add(Me.TStDevAmount)
        Me.tabSigma.Controls.Add(Me.chkSgmCircular)
        Me.tabSigma.Controls.Add(Me.chkSigmaLow)
        Me.tabSigma.Controls.Add(Me.chkSigmaHi)
        Me.tabSigma.Controls.Add(Me.BarStDev)
        Me.tabSigma.Controls.Add(Me.Label8)
        Me.tabSigma.Controls.Add(Me.TKernel)
        Me.tabSigma.Controls.Add(Me.BarKernel)
        Me.tabSigma.Controls.Add(Me.TStdDev)
        Me.tabSigma.Controls.Add(Me.Label16)
        Me.tabSigma.Location = New System.Drawing.Point(4, 40)
        Me.tabSigma.Name = "tabSigma"
        Me.tabSigma.Size = New System.Drawing.Size(367, 258)
        Me.tabSigma.TabIndex = 7
        Me.tabSigma.Tag = "Sigma"
        Me.tabSigma.Text = "Desenfoque selectivo"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(23, 71)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(114, 16)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "% aplicación del filtro:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarStDevAmount
        '
        Me.BarStDevAmount.AutoSize = False
        Me.BarStDevAmount.Location = New System.Drawing.Point(167, 74)
        Me.BarStDevAmount.Maximum = 100
        Me.BarStDevAmount.Name = "BarStDevAmount"
        Me.BarStDevAmount.Size = New System.Drawing.Size(92, 16)
        Me.BarStDevAmount.TabIndex = 29
        Me.BarStDevAmount.TickFrequency = 10
        Me.BarStDevAmount.Value = 100
        '
        'TStDevAmount
        '
        Me.TStDevAmount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TStDevAmount.Location = New System.Drawing.Point(261, 72)
        Me.TStDevAmount.Name = "TStDevAmount"
        Me.TStDevAmount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TStDevAmount.Size = New System.Drawing.Size(42, 20)
        Me.TStDevAmount.TabIndex = 30
        Me.TStDevAmount.Text = "100"
        Me.TStDevAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSgmCircular
        '
        Me.chkSgmCircular.Checked = True
        Me.chkSgmCircular.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSgmCircular.Location = New System.Drawing.Point(27, 138)
        Me.chkSgmCircular.Name = "chkSgmCircular"
        Me.chkSgmCircular.TabIndex = 24
        Me.chkSgmCircular.Text = "Kernel circular"
        '
        'chkSigmaLow
        '
        Me.chkSigmaLow.Checked = True
        Me.chkSigmaLow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSigmaLow.Location = New System.Drawing.Point(27, 115)
        Me.chkSigmaLow.Name = "chkSigmaLow"
        Me.chkSigmaLow.TabIndex = 19
        Me.chkSigmaLow.Text = "Oscuros"
        '
        'chkSigmaHi
        '
        Me.chkSigmaHi.Checked = True
        Me.chkSigmaHi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSigmaHi.Location = New System.Drawing.Point(27, 93)
        Me.chkSigmaHi.Name = "chkSigmaHi"
        Me.chkSigmaHi.Size = New System.Drawing.Size(158, 24)
        Me.chkSigmaHi.TabIndex = 18
        Me.chkSigmaHi.Text = "Claros"
        '
        'BarStDev
        '
        Me.BarStDev.AutoSize = False
        Me.BarStDev.LargeChange = 10
        Me.BarStDev.Location = New System.Drawing.Point(167, 50)
        Me.BarStDev.Maximum = 500
        Me.BarStDev.Minimum = 1
        Me.BarStDev.Name = "BarStDev"
        Me.BarStDev.Size = New System.Drawing.Size(92, 16)
        Me.BarStDev.TabIndex = 16
        Me.BarStDev.TickFrequency = 50
        Me.BarStDev.Value = 100
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Factor StdDev:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TKernel
        '
        Me.TKernel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TKernel.Location = New System.Drawing.Point(261, 27)
        Me.TKernel.Name = "TKernel"
        Me.TKernel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TKernel.Size = New System.Drawing.Size(42, 20)
        Me.TKernel.TabIndex = 14
        Me.TKernel.Text = "2"
        Me.TKernel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarKernel
        '
        Me.BarKernel.AutoSize = False
        Me.BarKernel.LargeChange = 1
        Me.BarKernel.Location = New System.Drawing.Point(167, 29)
        Me.BarKernel.Maximum = 15
        Me.BarKernel.Minimum = 1
        Me.BarKernel.Name = "BarKernel"
        Me.BarKernel.Size = New System.Drawing.Size(92, 16)
        Me.BarKernel.TabIndex = 13
        Me.BarKernel.TickFrequency = 2
        Me.BarKernel.Value = 2
        '
        'TStdDev
        '
        Me.TStdDev.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TStdDev.Location = New System.Drawing.Point(261, 49)
        Me.TStdDev.Name = "TStdDev"
        Me.TStdDev.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TStdDev.Size = New System.Drawing.Size(42, 20)
        Me.TStdDev.TabIndex = 17
        Me.TStdDev.Text = "1"
        Me.TStdDev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(23, 29)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(144, 16)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Tamaño de ventana (radio):"
        '
        'tabUnsharp
        '
        Me.tabUnsharp.Controls.Add(Me.Label1)
        Me.tabUnsharp.Controls.Add(Me.BarUnshSharpen)
        Me.tabUnsharp.Controls.Add(Me.TUnshBlurRadious)
        Me.tabUnsharp.Controls.Add(Me.BarUnshGauss)
        Me.tabUnsharp.Controls.Add(Me.TUnshSharpen)
        Me.tabUnsharp.Controls.Add(Me.Label5)
        Me.tabUnsharp.Location = New System.Drawing.Point(4, 22)
        Me.tabUnsharp.Name = "tabUnsharp"
        Me.tabUnsharp.Size = New System.Drawing.Size(367, 276)
        Me.tabUnsharp.TabIndex = 1
        Me.tabUnsharp.Tag = "Unsharp"
        Me.tabUnsharp.Text = "Unsharp mask"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Profundidad"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarUnshSharpen
        '
        Me.BarUnshSharpen.AutoSize = False
        Me.BarUnshSharpen.Location = New System.Drawing.Point(167, 50)
        Me.BarUnshSharpen.Maximum = 40
        Me.BarUnshSharpen.Name = "BarUnshSharpen"
        Me.BarUnshSharpen.Size = New System.Drawing.Size(92, 16)
        Me.BarUnshSharpen.TabIndex = 16
        Me.BarUnshSharpen.TickFrequency = 4
        Me.BarUnshSharpen.Value = 5
        '
        'TUnshBlurRadious
        '
        Me.TUnshBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TUnshBlurRadious.Location = New System.Drawing.Point(261, 27)
        Me.TUnshBlurRadious.Name = "TUnshBlurRadious"
        Me.TUnshBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TUnshBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TUnshBlurRadious.TabIndex = 14
        Me.TUnshBlurRadious.Text = "3"
        Me.TUnshBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarUnshGauss
        '
        Me.BarUnshGauss.AutoSize = False
        Me.BarUnshGauss.LargeChange = 1
        Me.BarUnshGauss.Location = New System.Drawing.Point(167, 29)
        Me.BarUnshGauss.Maximum = 80
        Me.BarUnshGauss.Minimum = 2
        Me.BarUnshGauss.Name = "BarUnshGauss"
        Me.BarUnshGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarUnshGauss.TabIndex = 13
        Me.BarUnshGauss.TickFrequency = 10
        Me.BarUnshGauss.Value = 30
        '
        'TUnshSharpen
        '
        Me.TUnshSharpen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TUnshSharpen.Location = New System.Drawing.Point(261, 49)
        Me.TUnshSharpen.Name = "TUnshSharpen"
        Me.TUnshSharpen.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TUnshSharpen.Size = New System.Drawing.Size(42, 20)
        Me.TUnshSharpen.TabIndex = 17
        Me.TUnshSharpen.Text = "0,5"
        Me.TUnshSharpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Radio de desenfoque:"
        '
        'tabVigneting
        '
        Me.tabVigneting.Controls.Add(Me.chkVigCircularKernel)
        Me.tabVigneting.Controls.Add(Me.TVigSize)
        Me.tabVigneting.Controls.Add(Me.BarVigSize)
        Me.tabVigneting.Controls.Add(Me.chkApplyGamma)
        Me.tabVigneting.Controls.Add(Me.TVigGamma)
        Me.tabVigneting.Controls.Add(Me.BarVigGamma)
        Me.tabVigneting.Controls.Add(Me.chkApplyMinimum)
        Me.tabVigneting.Controls.Add(Me.Label6)
        Me.tabVigneting.Controls.Add(Me.BarVigPercent)
        Me.tabVigneting.Controls.Add(Me.TVigBlurRadious)
        Me.tabVigneting.Controls.Add(Me.BarVigGauss)
        Me.tabVigneting.Controls.Add(Me.TVigPercent)
        Me.tabVigneting.Controls.Add(Me.Label9)
        Me.tabVigneting.Controls.Add(Me.gOptVigneting)
        Me.tabVigneting.Location = New System.Drawing.Point(4, 22)
        Me.tabVigneting.Name = "tabVigneting"
        Me.tabVigneting.Size = New System.Drawing.Size(367, 276)
        Me.tabVigneting.TabIndex = 2
        Me.tabVigneting.Tag = "Vigneting"
        Me.tabVigneting.Text = "Viñeteo"
        '
        'chkVigCircularKernel
        '
        Me.chkVigCircularKernel.Checked = True
        Me.chkVigCircularKernel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVigCircularKernel.Location = New System.Drawing.Point(181, 195)
        Me.chkVigCircularKernel.Name = "chkVigCircularKernel"
        Me.chkVigCircularKernel.TabIndex = 40
        Me.chkVigCircularKernel.Text = "Kernel circular"
        Me.chkVigCircularKernel.Visible = False
        '
        'TVigSize
        '
        Me.TVigSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigSize.Location = New System.Drawing.Point(261, 72)
        Me.TVigSize.Name = "TVigSize"
        Me.TVigSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigSize.Size = New System.Drawing.Size(42, 20)
        Me.TVigSize.TabIndex = 39
        Me.TVigSize.Text = "7"
        Me.TVigSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarVigSize
        '
        Me.BarVigSize.AutoSize = False
        Me.BarVigSize.LargeChange = 2
        Me.BarVigSize.Location = New System.Drawing.Point(167, 74)
        Me.BarVigSize.Maximum = 15
        Me.BarVigSize.Minimum = 1
        Me.BarVigSize.Name = "BarVigSize"
        Me.BarVigSize.Size = New System.Drawing.Size(92, 16)
        Me.BarVigSize.TabIndex = 38
        Me.BarVigSize.TickFrequency = 2
        Me.BarVigSize.Value = 7
        '
        'chkApplyGamma
        '
        Me.chkApplyGamma.Location = New System.Drawing.Point(25, 94)
        Me.chkApplyGamma.Name = "chkApplyGamma"
        Me.chkApplyGamma.Size = New System.Drawing.Size(106, 24)
        Me.chkApplyGamma.TabIndex = 37
        Me.chkApplyGamma.Text = "Aplicar Gamma"
        '
        'TVigGamma
        '
        Me.TVigGamma.Location = New System.Drawing.Point(261, 95)
        Me.TVigGamma.Name = "TVigGamma"
        Me.TVigGamma.Size = New System.Drawing.Size(42, 20)
        Me.TVigGamma.TabIndex = 36
        Me.TVigGamma.Text = "1,3"
        '
        'BarVigGamma
        '
        Me.BarVigGamma.AutoSize = False
        Me.BarVigGamma.LargeChange = 10
        Me.BarVigGamma.Location = New System.Drawing.Point(167, 97)
        Me.BarVigGamma.Maximum = 500
        Me.BarVigGamma.Name = "BarVigGamma"
        Me.BarVigGamma.Size = New System.Drawing.Size(92, 16)
        Me.BarVigGamma.SmallChange = 10
        Me.BarVigGamma.TabIndex = 35
        Me.BarVigGamma.TickFrequency = 50
        Me.BarVigGamma.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.BarVigGamma.Value = 130
        '
        'chkApplyMinimum
        '
        Me.chkApplyMinimum.Checked = True
        Me.chkApplyMinimum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkApplyMinimum.Location = New System.Drawing.Point(25, 68)
        Me.chkApplyMinimum.Name = "chkApplyMinimum"
        Me.chkApplyMinimum.TabIndex = 24
        Me.chkApplyMinimum.Text = "Aplicar mínimo"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, 16)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "% Aplicación del filtro:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarVigPercent
        '
        Me.BarVigPercent.AutoSize = False
        Me.BarVigPercent.Location = New System.Drawing.Point(167, 50)
        Me.BarVigPercent.Maximum = 100
        Me.BarVigPercent.Minimum = 1
        Me.BarVigPercent.Name = "BarVigPercent"
        Me.BarVigPercent.Size = New System.Drawing.Size(92, 16)
        Me.BarVigPercent.TabIndex = 22
        Me.BarVigPercent.TickFrequency = 10
        Me.BarVigPercent.Value = 100
        '
        'TVigBlurRadious
        '
        Me.TVigBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigBlurRadious.Location = New System.Drawing.Point(261, 27)
        Me.TVigBlurRadious.Name = "TVigBlurRadious"
        Me.TVigBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TVigBlurRadious.TabIndex = 20
        Me.TVigBlurRadious.Text = "30"
        Me.TVigBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarVigGauss
        '
        Me.BarVigGauss.AutoSize = False
        Me.BarVigGauss.LargeChange = 10
        Me.BarVigGauss.Location = New System.Drawing.Point(167, 29)
        Me.BarVigGauss.Maximum = 500
        Me.BarVigGauss.Minimum = 2
        Me.BarVigGauss.Name = "BarVigGauss"
        Me.BarVigGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarVigGauss.TabIndex = 19
        Me.BarVigGauss.TickFrequency = 50
        Me.BarVigGauss.Value = 300
        '
        'TVigPercent
        '
        Me.TVigPercent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigPercent.Location = New System.Drawing.Point(261, 49)
        Me.TVigPercent.Name = "TVigPercent"
        Me.TVigPercent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigPercent.Size = New System.Drawing.Size(42, 20)
        Me.TVigPercent.TabIndex = 23
        Me.TVigPercent.Text = "100"
        Me.TVigPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(23, 29)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Radio de desenfoque:"
        '
        'tabBlur
        '
        Me.tabBlur.Controls.Add(Me.TBlurRadious)
        Me.tabBlur.Controls.Add(Me.BarBlurGauss)
        Me.tabBlur.Controls.Add(Me.Label11)
        Me.tabBlur.Location = New System.Drawing.Point(4, 22)
        Me.tabBlur.Name = "tabBlur"
        Me.tabBlur.Size = New System.Drawing.Size(367, 276)
        Me.tabBlur.TabIndex = 3
        Me.tabBlur.Tag = "Blur"
        Me.tabBlur.Text = "Desenfoque"
        '
        'TBlurRadious
        '
        Me.TBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TBlurRadious.Location = New System.Drawing.Point(261, 27)
        Me.TBlurRadious.Name = "TBlurRadious"
        Me.TBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TBlurRadious.TabIndex = 11
        Me.TBlurRadious.Text = "3"
        Me.TBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarBlurGauss
        '
        Me.BarBlurGauss.AutoSize = False
        Me.BarBlurGauss.LargeChange = 10
        Me.BarBlurGauss.Location = New System.Drawing.Point(167, 29)
        Me.BarBlurGauss.Maximum = 200
        Me.BarBlurGauss.Minimum = 2
        Me.BarBlurGauss.Name = "BarBlurGauss"
        Me.BarBlurGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarBlurGauss.TabIndex = 10
        Me.BarBlurGauss.TickFrequency = 20
        Me.BarBlurGauss.Value = 30
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(23, 29)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 16)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Radio de desenfoque:"
        '
        'tabGamma
        '
        Me.tabGamma.Controls.Add(Me.TGamma)
        Me.tabGamma.Controls.Add(Me.BarGamma)
        Me.tabGamma.Controls.Add(Me.Label3)
        Me.tabGamma.Location = New System.Drawing.Point(4, 40)
        Me.tabGamma.Name = "tabGamma"
        Me.tabGamma.Size = New System.Drawing.Size(367, 258)
        Me.tabGamma.TabIndex = 5
        Me.tabGamma.Tag = "Gamma"
        Me.tabGamma.Text = "Gamma"
        '
        'TGamma
        '
        Me.TGamma.Location = New System.Drawing.Point(261, 27)
        Me.TGamma.Name = "TGamma"
        Me.TGamma.Size = New System.Drawing.Size(42, 20)
        Me.TGamma.TabIndex = 34
        Me.TGamma.Text = "1"
        '
        'BarGamma
        '
        Me.BarGamma.AutoSize = False
        Me.BarGamma.LargeChange = 10
        Me.BarGamma.Location = New System.Drawing.Point(167, 29)
        Me.BarGamma.Maximum = 500
        Me.BarGamma.Name = "BarGamma"
        Me.BarGamma.Size = New System.Drawing.Size(92, 16)
        Me.BarGamma.SmallChange = 10
        Me.BarGamma.TabIndex = 33
        Me.BarGamma.TickFrequency = 50
        Me.BarGamma.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.BarGamma.Value = 100
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Gamma:"
        '
        'tabBrightness
        '
        Me.tabBrightness.Controls.Add(Me.TContrast)
        Me.tabBrightness.Controls.Add(Me.TSaturation)
        Me.tabBrightness.Controls.Add(Me.TBrightness)
        Me.tabBrightness.Controls.Add(Me.BarSaturation)
        Me.tabBrightness.Controls.Add(Me.Label12)
        Me.tabBrightness.Controls.Add(Me.BarContrast)
        Me.tabBrightness.Controls.Add(Me.Label13)
        Me.tabBrightness.Controls.Add(Me.BarBrightness)
        Me.tabBrightness.Controls.Add(Me.Label14)
        Me.tabBrightness.Location = New System.Drawing.Point(4, 40)
        Me.tabBrightness.Name = "tabBrightness"
        Me.tabBrightness.Size = New System.Drawing.Size(367, 258)
        Me.tabBrightness.TabIndex = 4
        Me.tabBrightness.Tag = "Brightness"
        Me.tabBrightness.Text = "Brillo/Contraste/Intensidad"
        '
        'TContrast
        '
        Me.TContrast.Location = New System.Drawing.Point(261, 49)
        Me.TContrast.Name = "TContrast"
        Me.TContrast.Size = New System.Drawing.Size(42, 20)
        Me.TContrast.TabIndex = 33
        Me.TContrast.Text = "1"
        '
        'TSaturation
        '
        Me.TSaturation.Location = New System.Drawing.Point(261, 70)
        Me.TSaturation.Name = "TSaturation"
        Me.TSaturation.Size = New System.Drawing.Size(42, 20)
        Me.TSaturation.TabIndex = 32
        Me.TSaturation.Text = "0"
        '
        'TBrightness
        '
        Me.TBrightness.Location = New System.Drawing.Point(261, 27)
        Me.TBrightness.Name = "TBrightness"
        Me.TBrightness.Size = New System.Drawing.Size(42, 20)
        Me.TBrightness.TabIndex = 31
        Me.TBrightness.Text = "0"
        '
        'BarSaturation
        '
        Me.BarSaturation.AutoSize = False
        Me.BarSaturation.LargeChange = 100
        Me.BarSaturation.Location = New System.Drawing.Point(167, 71)
        Me.BarSaturation.Maximum = 1000
        Me.BarSaturation.Minimum = -1000
        Me.BarSaturation.Name = "BarSaturation"
        Me.BarSaturation.Size = New System.Drawing.Size(92, 16)
        Me.BarSaturation.SmallChange = 100
        Me.BarSaturation.TabIndex = 30
        Me.BarSaturation.TickFrequency = 200
        Me.BarSaturation.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(23, 71)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(62, 16)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Saturación:"
        '
        'BarContrast
        '
        Me.BarContrast.AutoSize = False
        Me.BarContrast.LargeChange = 10
        Me.BarContrast.Location = New System.Drawing.Point(167, 50)
        Me.BarContrast.Maximum = 500
        Me.BarContrast.Minimum = 10
        Me.BarContrast.Name = "BarContrast"
        Me.BarContrast.Size = New System.Drawing.Size(92, 16)
        Me.BarContrast.SmallChange = 10
        Me.BarContrast.TabIndex = 28
        Me.BarContrast.TickFrequency = 50
        Me.BarContrast.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.BarContrast.Value = 100
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Contraste:"
        '
        'BarBrightness
        '
        Me.BarBrightness.AutoSize = False
        Me.BarBrightness.LargeChange = 100
        Me.BarBrightness.Location = New System.Drawing.Point(167, 29)
        Me.BarBrightness.Maximum = 1000
        Me.BarBrightness.Minimum = -1000
        Me.BarBrightness.Name = "BarBrightness"
        Me.BarBrightness.Size = New System.Drawing.Size(92, 16)
        Me.BarBrightness.SmallChange = 100
        Me.BarBrightness.TabIndex = 26
        Me.BarBrightness.TickFrequency = 200
        Me.BarBrightness.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(23, 29)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 16)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Brillo:"
        '
        'tabMinMax
        '
        Me.tabMinMax.Controls.Add(Me.chkMinMaxCircularKernel)
        Me.tabMinMax.Controls.Add(Me.optMaximum)
        Me.tabMinMax.Controls.Add(Me.optMinimum)
        Me.tabMinMax.Controls.Add(Me.TMinMaxSize)
        Me.tabMinMax.Controls.Add(Me.BarMinMaxSize)
        Me.tabMinMax.Controls.Add(Me.Label18)
        Me.tabMinMax.Controls.Add(Me.Label10)
        Me.tabMinMax.Controls.Add(Me.BarMinMaxPorcent)
        Me.tabMinMax.Controls.Add(Me.TMinMaxPorcent)
        Me.tabMinMax.Location = New System.Drawing.Point(4, 58)
        Me.tabMinMax.Name = "tabMinMax"
        Me.tabMinMax.Size = New System.Drawing.Size(367, 240)
        Me.tabMinMax.TabIndex = 8
        Me.tabMinMax.Tag = "MinMax"
        Me.tabMinMax.Text = "Mínimo/Máximo"
        '
        'chkMinMaxCircularKernel
        '
        Me.chkMinMaxCircularKernel.Checked = True
        Me.chkMinMaxCircularKernel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMinMaxCircularKernel.Location = New System.Drawing.Point(198, 76)
        Me.chkMinMaxCircularKernel.Name = "chkMinMaxCircularKernel"
        Me.chkMinMaxCircularKernel.TabIndex = 23
        Me.chkMinMaxCircularKernel.Text = "Kernel circular"
        '
        'optMaximum
        '
        Me.optMaximum.Location = New System.Drawing.Point(107, 75)
        Me.optMaximum.Name = "optMaximum"
        Me.optMaximum.TabIndex = 22
        Me.optMaximum.Text = "Máximo"
        '
        'optMinimum
        '
        Me.optMinimum.Checked = True
        Me.optMinimum.Location = New System.Drawing.Point(28, 75)
        Me.optMinimum.Name = "optMinimum"
        Me.optMinimum.TabIndex = 21
        Me.optMinimum.TabStop = True
        Me.optMinimum.Text = "Mínimo"
        '
        'TMinMaxSize
        '
        Me.TMinMaxSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TMinMaxSize.Location = New System.Drawing.Point(261, 27)
        Me.TMinMaxSize.Name = "TMinMaxSize"
        Me.TMinMaxSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TMinMaxSize.Size = New System.Drawing.Size(42, 20)
        Me.TMinMaxSize.TabIndex = 20
        Me.TMinMaxSize.Text = "5"
        Me.TMinMaxSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarMinMaxSize
        '
        Me.BarMinMaxSize.AutoSize = False
        Me.BarMinMaxSize.LargeChange = 1
        Me.BarMinMaxSize.Location = New System.Drawing.Point(167, 29)
        Me.BarMinMaxSize.Maximum = 15
        Me.BarMinMaxSize.Minimum = 1
        Me.BarMinMaxSize.Name = "BarMinMaxSize"
        Me.BarMinMaxSize.Size = New System.Drawing.Size(92, 16)
        Me.BarMinMaxSize.TabIndex = 19
        Me.BarMinMaxSize.TickFrequency = 2
        Me.BarMinMaxSize.Value = 5
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(23, 29)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(144, 16)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "Tamaño de ventana (radio):"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(115, 16)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "% Aplicación del filtro:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarMinMaxPorcent
        '
        Me.BarMinMaxPorcent.AutoSize = False
        Me.BarMinMaxPorcent.Location = New System.Drawing.Point(167, 50)
        Me.BarMinMaxPorcent.Maximum = 100
        Me.BarMinMaxPorcent.Name = "BarMinMaxPorcent"
        Me.BarMinMaxPorcent.Size = New System.Drawing.Size(92, 16)
        Me.BarMinMaxPorcent.TabIndex = 16
        Me.BarMinMaxPorcent.TickFrequency = 10
        Me.BarMinMaxPorcent.Value = 100
        '
        'TMinMaxPorcent
        '
        Me.TMinMaxPorcent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TMinMaxPorcent.Location = New System.Drawing.Point(261, 49)
        Me.TMinMaxPorcent.Name = "TMinMaxPorcent"
        Me.TMinMaxPorcent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TMinMaxPorcent.Size = New System.Drawing.Size(42, 20)
        Me.TMinMaxPorcent.TabIndex = 17
        Me.TMinMaxPorcent.Text = "100"
        Me.TMinMaxPorcent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabSelectiveUnsharpMask
        '
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.chkUnshSigmaLow)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.chkUnshSigmaHi)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.TSelectiveUnsharpSize)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.BarSelectiveUnsharpSize)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.Label23)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.Label15)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.BarSelectiveUnsharpAmount)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.TSelectiveUnsharpAmount)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.TSelectiveUnsharpFactor)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.BarSelectiveUnsharpFactor)
        Me.tabSelectiveUnsharpMask.Controls.Add(Me.Label17)
        Me.tabSelectiveUnsharpMask.Location = New System.Drawing.Point(4, 22)
        Me.tabSelectiveUnsharpMask.Name = "tabSelectiveUnsharpMask"
        Me.tabSelectiveUnsharpMask.Size = New System.Drawing.Size(367, 276)
        Me.tabSelectiveUnsharpMask.TabIndex = 10
        Me.tabSelectiveUnsharpMask.Tag = "SelectiveUnsharpMask"
        Me.tabSelectiveUnsharpMask.Text = "Enfoque Selectivo"
        '
        'chkUnshSigmaLow
        '
        Me.chkUnshSigmaLow.Checked = True
        Me.chkUnshSigmaLow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUnshSigmaLow.Location = New System.Drawing.Point(27, 115)
        Me.chkUnshSigmaLow.Name = "chkUnshSigmaLow"
        Me.chkUnshSigmaLow.TabIndex = 25
        Me.chkUnshSigmaLow.Text = "Oscuros"
        '
        'chkUnshSigmaHi
        '
        Me.chkUnshSigmaHi.Location = New System.Drawing.Point(27, 93)
        Me.chkUnshSigmaHi.Name = "chkUnshSigmaHi"
        Me.chkUnshSigmaHi.Size = New System.Drawing.Size(158, 24)
        Me.chkUnshSigmaHi.TabIndex = 24
        Me.chkUnshSigmaHi.Text = "Claros"
        '
        'TSelectiveUnsharpSize
        '
        Me.TSelectiveUnsharpSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TSelectiveUnsharpSize.Location = New System.Drawing.Point(261, 27)
        Me.TSelectiveUnsharpSize.Name = "TSelectiveUnsharpSize"
        Me.TSelectiveUnsharpSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TSelectiveUnsharpSize.Size = New System.Drawing.Size(42, 20)
        Me.TSelectiveUnsharpSize.TabIndex = 23
        Me.TSelectiveUnsharpSize.Text = "2"
        Me.TSelectiveUnsharpSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarSelectiveUnsharpSize
        '
        Me.BarSelectiveUnsharpSize.AutoSize = False
        Me.BarSelectiveUnsharpSize.LargeChange = 1
        Me.BarSelectiveUnsharpSize.Location = New System.Drawing.Point(167, 29)
        Me.BarSelectiveUnsharpSize.Maximum = 15
        Me.BarSelectiveUnsharpSize.Minimum = 1
        Me.BarSelectiveUnsharpSize.Name = "BarSelectiveUnsharpSize"
        Me.BarSelectiveUnsharpSize.Size = New System.Drawing.Size(92, 16)
        Me.BarSelectiveUnsharpSize.TabIndex = 3
        Me.BarSelectiveUnsharpSize.TickFrequency = 2
        Me.BarSelectiveUnsharpSize.Value = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(23, 29)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(144, 16)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Tamaño de ventana (radio):"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(23, 71)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(68, 16)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Profundidad:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarSelectiveUnsharpAmount
        '
        Me.BarSelectiveUnsharpAmount.AutoSize = False
        Me.BarSelectiveUnsharpAmount.Location = New System.Drawing.Point(167, 71)
        Me.BarSelectiveUnsharpAmount.Maximum = 40
        Me.BarSelectiveUnsharpAmount.Name = "BarSelectiveUnsharpAmount"
        Me.BarSelectiveUnsharpAmount.Size = New System.Drawing.Size(92, 16)
        Me.BarSelectiveUnsharpAmount.TabIndex = 19
        Me.BarSelectiveUnsharpAmount.TickFrequency = 4
        Me.BarSelectiveUnsharpAmount.Value = 5
        '
        'TSelectiveUnsharpAmount
        '
        Me.TSelectiveUnsharpAmount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TSelectiveUnsharpAmount.Location = New System.Drawing.Point(261, 72)
        Me.TSelectiveUnsharpAmount.Name = "TSelectiveUnsharpAmount"
        Me.TSelectiveUnsharpAmount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TSelectiveUnsharpAmount.Size = New System.Drawing.Size(42, 20)
        Me.TSelectiveUnsharpAmount.TabIndex = 20
        Me.TSelectiveUnsharpAmount.Text = "0,5"
        Me.TSelectiveUnsharpAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TSelectiveUnsharpFactor
        '
        Me.TSelectiveUnsharpFactor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TSelectiveUnsharpFactor.Location = New System.Drawing.Point(261, 49)
        Me.TSelectiveUnsharpFactor.Name = "TSelectiveUnsharpFactor"
        Me.TSelectiveUnsharpFactor.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TSelectiveUnsharpFactor.Size = New System.Drawing.Size(42, 20)
        Me.TSelectiveUnsharpFactor.TabIndex = 17
        Me.TSelectiveUnsharpFactor.Text = "1"
        Me.TSelectiveUnsharpFactor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarSelectiveUnsharpFactor
        '
        Me.BarSelectiveUnsharpFactor.AutoSize = False
        Me.BarSelectiveUnsharpFactor.Location = New System.Drawing.Point(167, 50)
        Me.BarSelectiveUnsharpFactor.Maximum = 500
        Me.BarSelectiveUnsharpFactor.Minimum = 1
        Me.BarSelectiveUnsharpFactor.Name = "BarSelectiveUnsharpFactor"
        Me.BarSelectiveUnsharpFactor.Size = New System.Drawing.Size(92, 16)
        Me.BarSelectiveUnsharpFactor.TabIndex = 16
        Me.BarSelectiveUnsharpFactor.TickFrequency = 50
        Me.BarSelectiveUnsharpFactor.Value = 100
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(23, 50)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 16)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Factor:"
        '
        'tabConvolution
        '
        Me.tabConvolution.Controls.Add(Me.cMatrix)
        Me.tabConvolution.Controls.Add(Me.grdConvolution)
        Me.tabConvolution.Controls.Add(Me.Label4)
        Me.tabConvolution.Controls.Add(Me.opt9x9)
        Me.tabConvolution.Controls.Add(Me.opt5x5)
        Me.tabConvolution.Controls.Add(Me.opt3x3)
        Me.tabConvolution.Controls.Add(Me.Label7)
        Me.tabConvolution.Controls.Add(Me.opt7x7)
        Me.tabConvolution.Location = New System.Drawing.Point(4, 58)
        Me.tabConvolution.Name = "tabConvolution"
        Me.tabConvolution.Size = New System.Drawing.Size(367, 240)
        Me.tabConvolution.TabIndex = 6
        Me.tabConvolution.Tag = "Convolution"
        Me.tabConvolution.Text = "Convolución"
        '
        'cMatrix
        '
        Me.cMatrix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cMatrix.Location = New System.Drawing.Point(49, 22)
        Me.cMatrix.Name = "cMatrix"
        Me.cMatrix.Size = New System.Drawing.Size(286, 21)
        Me.cMatrix.TabIndex = 8
        '
        'grdConvolution
        '
        Me.grdConvolution.AllowSorting = False
        Me.grdConvolution.CaptionVisible = False
        Me.grdConvolution.ColumnHeadersVisible = False
        Me.grdConvolution.DataMember = ""
        Me.grdConvolution.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdConvolution.Location = New System.Drawing.Point(0, 50)
        Me.grdConvolution.Name = "grdConvolution"
        Me.grdConvolution.ParentRowsVisible = False
        Me.grdConvolution.PreferredColumnWidth = 40
        Me.grdConvolution.RowHeadersVisible = False
        Me.grdConvolution.Size = New System.Drawing.Size(365, 175)
        Me.grdConvolution.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Tamaño:"
        '
        'opt9x9
        '
        Me.opt9x9.Location = New System.Drawing.Point(199, 0)
        Me.opt9x9.Name = "opt9x9"
        Me.opt9x9.Size = New System.Drawing.Size(43, 24)
        Me.opt9x9.TabIndex = 4
        Me.opt9x9.Text = "9x9"
        '
        'opt5x5
        '
        Me.opt5x5.Location = New System.Drawing.Point(111, 0)
        Me.opt5x5.Name = "opt5x5"
        Me.opt5x5.Size = New System.Drawing.Size(43, 24)
        Me.opt5x5.TabIndex = 2
        Me.opt5x5.Text = "5x5"
        '
        'opt3x3
        '
        Me.opt3x3.Location = New System.Drawing.Point(67, 0)
        Me.opt3x3.Name = "opt3x3"
        Me.opt3x3.Size = New System.Drawing.Size(43, 24)
        Me.opt3x3.TabIndex = 1
        Me.opt3x3.Text = "3x3"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Filtro:"
        '
        'opt7x7
        '
        Me.opt7x7.Location = New System.Drawing.Point(155, 0)
        Me.opt7x7.Name = "opt7x7"
        Me.opt7x7.Size = New System.Drawing.Size(43, 24)
        Me.opt7x7.TabIndex = 3
        Me.opt7x7.Text = "7x7"
        '
        'tabMedian
        '
        Me.tabMedian.Controls.Add(Me.TMedianSize)
        Me.tabMedian.Controls.Add(Me.BarMedianSize)
        Me.tabMedian.Controls.Add(Me.Label20)
        Me.tabMedian.Controls.Add(Me.Label21)
        Me.tabMedian.Controls.Add(Me.BarMEdianPorcent)
        Me.tabMedian.Controls.Add(Me.TMedianPorcent)
        Me.tabMedian.Location = New System.Drawing.Point(4, 58)
        Me.tabMedian.Name = "tabMedian"
        Me.tabMedian.Size = New System.Drawing.Size(367, 240)
        Me.tabMedian.TabIndex = 9
        Me.tabMedian.Tag = "Median"
        Me.tabMedian.Text = "Mediana"
        '
        'TMedianSize
        '
        Me.TMedianSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TMedianSize.Location = New System.Drawing.Point(261, 27)
        Me.TMedianSize.Name = "TMedianSize"
        Me.TMedianSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TMedianSize.Size = New System.Drawing.Size(42, 20)
        Me.TMedianSize.TabIndex = 26
        Me.TMedianSize.Text = "5"
        Me.TMedianSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarMedianSize
        '
        Me.BarMedianSize.AutoSize = False
        Me.BarMedianSize.LargeChange = 2
        Me.BarMedianSize.Location = New System.Drawing.Point(167, 29)
        Me.BarMedianSize.Maximum = 23
        Me.BarMedianSize.Minimum = 3
        Me.BarMedianSize.Name = "BarMedianSize"
        Me.BarMedianSize.Size = New System.Drawing.Size(92, 16)
        Me.BarMedianSize.TabIndex = 25
        Me.BarMedianSize.TickFrequency = 2
        Me.BarMedianSize.Value = 5
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(23, 29)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(108, 16)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "Tamaño de ventana:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(23, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(115, 16)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "% Aplicación del filtro:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarMEdianPorcent
        '
        Me.BarMEdianPorcent.AutoSize = False
        Me.BarMEdianPorcent.Location = New System.Drawing.Point(167, 50)
        Me.BarMEdianPorcent.Maximum = 100
        Me.BarMEdianPorcent.Name = "BarMEdianPorcent"
        Me.BarMEdianPorcent.Size = New System.Drawing.Size(92, 16)
        Me.BarMEdianPorcent.TabIndex = 22
        Me.BarMEdianPorcent.TickFrequency = 10
        Me.BarMEdianPorcent.Value = 100
        '
        'TMedianPorcent
        '
        Me.TMedianPorcent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TMedianPorcent.Location = New System.Drawing.Point(261, 49)
        Me.TMedianPorcent.Name = "TMedianPorcent"
        Me.TMedianPorcent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TMedianPorcent.Size = New System.Drawing.Size(42, 20)
        Me.TMedianPorcent.TabIndex = 23
        Me.TMedianPorcent.Text = "100"
        Me.TMedianPorcent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Filtros
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(637, 305)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Filtros"
        Me.ShowInTaskbar = False
        Me.Text = "Filtros"
        Me.gOptVigneting.ResumeLayout(False)
        CType(Me.BarClClean, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarClGauss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarClSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.TabFilters.ResumeLayout(False)
        Me.tabClean.ResumeLayout(False)
        CType(Me.BarClnMinimum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSigma.ResumeLayout(False)
        CType(Me.BarStDevAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarStDev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarKernel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUnsharp.ResumeLayout(False)
        CType(Me.BarUnshSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarUnshGauss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVigneting.ResumeLayout(False)
        CType(Me.BarVigSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarVigGamma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarVigPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarVigGauss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBlur.ResumeLayout(False)
        CType(Me.BarBlurGauss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGamma.ResumeLayout(False)
        CType(Me.BarGamma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBrightness.ResumeLayout(False)
        CType(Me.BarSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarContrast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMinMax.ResumeLayout(False)
        CType(Me.BarMinMaxSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarMinMaxPorcent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSelectiveUnsharpMask.ResumeLayout(False)
        CType(Me.BarSelectiveUnsharpSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarSelectiveUnsharpAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarSelectiveUnsharpFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabConvolution.ResumeLayout(False)
        CType(Me.grdConvolution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMedian.ResumeLayout(False)
        CType(Me.BarMedianSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarMEdianPorcent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
