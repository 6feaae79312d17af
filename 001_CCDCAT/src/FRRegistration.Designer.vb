Partial Class FRRegistration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents Ayuda As System.Windows.Forms.ToolTip
    Friend WithEvents lstImage As System.Windows.Forms.ListView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdDark As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TRadArea As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TMaxStarRad As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TBorderDist As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TidxBR As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdFlat As System.Windows.Forms.Button
    Private WithEvents cmdAddBias As System.Windows.Forms.Button
    Friend WithEvents BarStack As System.Windows.Forms.TrackBar
    Friend WithEvents TStack As System.Windows.Forms.Label
    Friend WithEvents lShrp As System.Windows.Forms.Label
    Friend WithEvents slcMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddDarkFlat As System.Windows.Forms.Button
    Friend WithEvents Pestañas As System.Windows.Forms.TabControl
    Friend WithEvents cmdCalibrate As System.Windows.Forms.Button
    Friend WithEvents chkFFT64 As System.Windows.Forms.RadioButton
    Friend WithEvents chkFFT128 As System.Windows.Forms.RadioButton
    Friend WithEvents chkFFT256 As System.Windows.Forms.RadioButton
    Friend WithEvents lstDarkFlat As System.Windows.Forms.ListView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstBias As System.Windows.Forms.ListView
    Friend WithEvents lstFlat As System.Windows.Forms.ListView
    Friend WithEvents chkHistoStretch As System.Windows.Forms.CheckBox
    Friend WithEvents tabDark As System.Windows.Forms.TabPage
    Friend WithEvents tabFlat As System.Windows.Forms.TabPage
    Friend WithEvents lstDark As System.Windows.Forms.ListView
    Friend WithEvents tabBias As System.Windows.Forms.TabPage
    Friend WithEvents tabDarkFlat As System.Windows.Forms.TabPage
    Friend WithEvents gCorrelationSize As System.Windows.Forms.GroupBox
    Friend WithEvents gStarOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdDel As System.Windows.Forms.Button
    Friend WithEvents cmdAddImages As System.Windows.Forms.Button
    Friend WithEvents chkFlat As System.Windows.Forms.CheckBox
    Friend WithEvents chkDark As System.Windows.Forms.CheckBox
    Friend WithEvents tabImages As System.Windows.Forms.TabPage
    Friend WithEvents tabOpciones As System.Windows.Forms.TabPage
    Friend WithEvents chkSigmaReject As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxReject As System.Windows.Forms.CheckBox
    Friend WithEvents chkDarkTime As System.Windows.Forms.CheckBox
    Friend WithEvents DarkTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents FlatTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkFlatTime As System.Windows.Forms.CheckBox
    Friend WithEvents ImgTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkImgTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveCalImages As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDelDark As System.Windows.Forms.Button
    Friend WithEvents cBinning As System.Windows.Forms.ComboBox
    Friend WithEvents BarBinning As System.Windows.Forms.TrackBar
    Friend WithEvents LBinning As System.Windows.Forms.Label
    Friend WithEvents chkBinning As System.Windows.Forms.CheckBox
    Friend WithEvents optDoubleSize As System.Windows.Forms.CheckBox
    Friend WithEvents TSigmaCutOff As System.Windows.Forms.NumericUpDown

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FRRegistration))
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.Pestañas = New System.Windows.Forms.TabControl
        Me.tabImages = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ImgTime = New System.Windows.Forms.NumericUpDown
        Me.chkImgTime = New System.Windows.Forms.CheckBox
        Me.lstImage = New System.Windows.Forms.ListView
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdAddImages = New System.Windows.Forms.Button
        Me.tabDark = New System.Windows.Forms.TabPage
        Me.cmdDelDark = New System.Windows.Forms.Button
        Me.DarkTime = New System.Windows.Forms.NumericUpDown
        Me.chkDarkTime = New System.Windows.Forms.CheckBox
        Me.chkDark = New System.Windows.Forms.CheckBox
        Me.lstDark = New System.Windows.Forms.ListView
        Me.cmdDark = New System.Windows.Forms.Button
        Me.tabFlat = New System.Windows.Forms.TabPage
        Me.FlatTime = New System.Windows.Forms.NumericUpDown
        Me.chkFlatTime = New System.Windows.Forms.CheckBox
        Me.chkFlat = New System.Windows.Forms.CheckBox
        Me.lstFlat = New System.Windows.Forms.ListView
        Me.cmdFlat = New System.Windows.Forms.Button
        Me.tabDarkFlat = New System.Windows.Forms.TabPage
        Me.cmdAddDarkFlat = New System.Windows.Forms.Button
        Me.lstDarkFlat = New System.Windows.Forms.ListView
        Me.tabBias = New System.Windows.Forms.TabPage
        Me.cmdAddBias = New System.Windows.Forms.Button
        Me.lstBias = New System.Windows.Forms.ListView
        Me.tabOpciones = New System.Windows.Forms.TabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TSigmaCutOff = New System.Windows.Forms.NumericUpDown
        Me.chkSaveCalImages = New System.Windows.Forms.CheckBox
        Me.cBinning = New System.Windows.Forms.ComboBox
        Me.optDoubleSize = New System.Windows.Forms.CheckBox
        Me.chkMaxReject = New System.Windows.Forms.CheckBox
        Me.chkSigmaReject = New System.Windows.Forms.CheckBox
        Me.chkHistoStretch = New System.Windows.Forms.CheckBox
        Me.BarBinning = New System.Windows.Forms.TrackBar
        Me.LBinning = New System.Windows.Forms.Label
        Me.chkBinning = New System.Windows.Forms.CheckBox
        Me.gCorrelationSize = New System.Windows.Forms.GroupBox
        Me.chkFFT256 = New System.Windows.Forms.RadioButton
        Me.chkFFT128 = New System.Windows.Forms.RadioButton
        Me.chkFFT64 = New System.Windows.Forms.RadioButton
        Me.gStarOptions = New System.Windows.Forms.GroupBox
        Me.TidxBR = New System.Windows.Forms.TextBox
        Me.TRadArea = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TMaxStarRad = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TBorderDist = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.BarStack = New System.Windows.Forms.TrackBar
        Me.TStack = New System.Windows.Forms.Label
        Me.lShrp = New System.Windows.Forms.Label
        Me.slcMethod = New System.Windows.Forms.ComboBox
        Me.cmdCalibrate = New System.Windows.Forms.Button
        Me.Ayuda = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Pestañas.SuspendLayout()
        Me.tabImages.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.ImgTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDark.SuspendLayout()
        CType(Me.DarkTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFlat.SuspendLayout()
        CType(Me.FlatTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDarkFlat.SuspendLayout()
        Me.tabBias.SuspendLayout()
        Me.tabOpciones.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.TSigmaCutOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarBinning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gCorrelationSize.SuspendLayout()
        Me.gStarOptions.SuspendLayout()
        CType(Me.BarStack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgList
        '
        Me.imgList.ImageSize = New System.Drawing.Size(22, 22)
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Pestañas
        '
        Me.Pestañas.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.Pestañas.Controls.Add(Me.tabImages)
        Me.Pestañas.Controls.Add(Me.tabDark)
        Me.Pestañas.Controls.Add(Me.tabFlat)
        Me.Pestañas.Controls.Add(Me.tabDarkFlat)
        Me.Pestañas.Controls.Add(Me.tabBias)
        Me.Pestañas.Controls.Add(Me.tabOpciones)
        Me.Pestañas.Location = New System.Drawing.Point(0, 0)
        Me.Pestañas.Multiline = True
        Me.Pestañas.Name = "Pestañas"
        Me.Pestañas.SelectedIndex = 0
        Me.Pestañas.Size = New System.Drawing.Size(236, 397)
        Me.Pestañas.TabIndex = 1
        '
        'tabImages
        '
        Me.tabImages.Controls.Add(Me.Panel2)
        Me.tabImages.Location = New System.Drawing.Point(23, 4)
        Me.tabImages.Name = "tabImages"
        Me.tabImages.Size = New System.Drawing.Size(209, 389)
        Me.tabImages.TabIndex = 0
        Me.tabImages.Text = "Imágenes"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ImgTime)
        Me.Panel2.Controls.Add(Me.chkImgTime)
        Me.Panel2.Controls.Add(Me.lstImage)
        Me.Panel2.Controls.Add(Me.cmdDel)
        Me.Panel2.Controls.Add(Me.cmdAddImages)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(205, 389)
        Me.Panel2.TabIndex = 6
        '
        'ImgTime
        '
        Me.ImgTime.Enabled = False
        Me.ImgTime.Location = New System.Drawing.Point(104, 360)
        Me.ImgTime.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.ImgTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ImgTime.Name = "ImgTime"
        Me.ImgTime.Size = New System.Drawing.Size(56, 20)
        Me.ImgTime.TabIndex = 20
        Me.ImgTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ImgTime.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkImgTime
        '
        Me.chkImgTime.Location = New System.Drawing.Point(15, 359)
        Me.chkImgTime.Name = "chkImgTime"
        Me.chkImgTime.Size = New System.Drawing.Size(96, 24)
        Me.chkImgTime.TabIndex = 19
        Me.chkImgTime.Text = "Tiempo (seg.):"
        '
        'lstImage
        '
        Me.lstImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstImage.Location = New System.Drawing.Point(0, 0)
        Me.lstImage.Name = "lstImage"
        Me.lstImage.Size = New System.Drawing.Size(205, 321)
        Me.lstImage.TabIndex = 3
        '
        'cmdDel
        '
        Me.cmdDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDel.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdDel.ImageIndex = 4
        Me.cmdDel.ImageList = Me.imgList
        Me.cmdDel.Location = New System.Drawing.Point(45, 328)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(28, 28)
        Me.cmdDel.TabIndex = 12
        Me.Ayuda.SetToolTip(Me.cmdDel, "Excluir fotograma")
        '
        'cmdAddImages
        '
        Me.cmdAddImages.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddImages.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdAddImages.ImageIndex = 0
        Me.cmdAddImages.ImageList = Me.imgList
        Me.cmdAddImages.Location = New System.Drawing.Point(12, 328)
        Me.cmdAddImages.Name = "cmdAddImages"
        Me.cmdAddImages.Size = New System.Drawing.Size(28, 28)
        Me.cmdAddImages.TabIndex = 13
        Me.Ayuda.SetToolTip(Me.cmdAddImages, "Excluir fotograma")
        '
        'tabDark
        '
        Me.tabDark.Controls.Add(Me.cmdDelDark)
        Me.tabDark.Controls.Add(Me.DarkTime)
        Me.tabDark.Controls.Add(Me.chkDarkTime)
        Me.tabDark.Controls.Add(Me.chkDark)
        Me.tabDark.Controls.Add(Me.lstDark)
        Me.tabDark.Controls.Add(Me.cmdDark)
        Me.tabDark.Location = New System.Drawing.Point(23, 4)
        Me.tabDark.Name = "tabDark"
        Me.tabDark.Size = New System.Drawing.Size(209, 389)
        Me.tabDark.TabIndex = 3
        Me.tabDark.Text = "Dark"
        '
        'cmdDelDark
        '
        Me.cmdDelDark.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDelDark.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdDelDark.ImageIndex = 4
        Me.cmdDelDark.ImageList = Me.imgList
        Me.cmdDelDark.Location = New System.Drawing.Point(45, 328)
        Me.cmdDelDark.Name = "cmdDelDark"
        Me.cmdDelDark.Size = New System.Drawing.Size(28, 28)
        Me.cmdDelDark.TabIndex = 13
        Me.Ayuda.SetToolTip(Me.cmdDelDark, "Excluir fotograma")
        '
        'DarkTime
        '
        Me.DarkTime.Enabled = False
        Me.DarkTime.Location = New System.Drawing.Point(106, 361)
        Me.DarkTime.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.DarkTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.DarkTime.Name = "DarkTime"
        Me.DarkTime.Size = New System.Drawing.Size(56, 20)
        Me.DarkTime.TabIndex = 7
        Me.DarkTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DarkTime.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkDarkTime
        '
        Me.chkDarkTime.Location = New System.Drawing.Point(15, 359)
        Me.chkDarkTime.Name = "chkDarkTime"
        Me.chkDarkTime.Size = New System.Drawing.Size(96, 24)
        Me.chkDarkTime.TabIndex = 6
        Me.chkDarkTime.Text = "Tiempo (seg.):"
        '
        'chkDark
        '
        Me.chkDark.Location = New System.Drawing.Point(108, 331)
        Me.chkDark.Name = "chkDark"
        Me.chkDark.Size = New System.Drawing.Size(90, 24)
        Me.chkDark.TabIndex = 5
        Me.chkDark.Text = "Aplicar Dark"
        '
        'lstDark
        '
        Me.lstDark.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstDark.Location = New System.Drawing.Point(0, 0)
        Me.lstDark.Name = "lstDark"
        Me.lstDark.Size = New System.Drawing.Size(209, 321)
        Me.lstDark.TabIndex = 4
        '
        'cmdDark
        '
        Me.cmdDark.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDark.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdDark.ImageIndex = 0
        Me.cmdDark.ImageList = Me.imgList
        Me.cmdDark.Location = New System.Drawing.Point(12, 328)
        Me.cmdDark.Name = "cmdDark"
        Me.cmdDark.Size = New System.Drawing.Size(28, 28)
        Me.cmdDark.TabIndex = 4
        Me.Ayuda.SetToolTip(Me.cmdDark, "Buscar imágenes Dark")
        '
        'tabFlat
        '
        Me.tabFlat.Controls.Add(Me.FlatTime)
        Me.tabFlat.Controls.Add(Me.chkFlatTime)
        Me.tabFlat.Controls.Add(Me.chkFlat)
        Me.tabFlat.Controls.Add(Me.lstFlat)
        Me.tabFlat.Controls.Add(Me.cmdFlat)
        Me.tabFlat.Location = New System.Drawing.Point(23, 4)
        Me.tabFlat.Name = "tabFlat"
        Me.tabFlat.Size = New System.Drawing.Size(209, 389)
        Me.tabFlat.TabIndex = 4
        Me.tabFlat.Text = "Flat"
        '
        'FlatTime
        '
        Me.FlatTime.Enabled = False
        Me.FlatTime.Location = New System.Drawing.Point(101, 361)
        Me.FlatTime.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.FlatTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FlatTime.Name = "FlatTime"
        Me.FlatTime.Size = New System.Drawing.Size(56, 20)
        Me.FlatTime.TabIndex = 18
        Me.FlatTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.FlatTime.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkFlatTime
        '
        Me.chkFlatTime.Location = New System.Drawing.Point(15, 359)
        Me.chkFlatTime.Name = "chkFlatTime"
        Me.chkFlatTime.Size = New System.Drawing.Size(96, 24)
        Me.chkFlatTime.TabIndex = 17
        Me.chkFlatTime.Text = "Tiempo (seg.):"
        '
        'chkFlat
        '
        Me.chkFlat.Location = New System.Drawing.Point(108, 331)
        Me.chkFlat.Name = "chkFlat"
        Me.chkFlat.Size = New System.Drawing.Size(95, 24)
        Me.chkFlat.TabIndex = 16
        Me.chkFlat.Text = "Aplicar Flat"
        '
        'lstFlat
        '
        Me.lstFlat.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstFlat.Location = New System.Drawing.Point(0, 0)
        Me.lstFlat.Name = "lstFlat"
        Me.lstFlat.Size = New System.Drawing.Size(209, 321)
        Me.lstFlat.TabIndex = 4
        '
        'cmdFlat
        '
        Me.cmdFlat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFlat.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdFlat.ImageIndex = 0
        Me.cmdFlat.ImageList = Me.imgList
        Me.cmdFlat.Location = New System.Drawing.Point(12, 328)
        Me.cmdFlat.Name = "cmdFlat"
        Me.cmdFlat.Size = New System.Drawing.Size(28, 28)
        Me.cmdFlat.TabIndex = 15
        Me.Ayuda.SetToolTip(Me.cmdFlat, "Buscar imágenes Flat")
        '
        'tabDarkFlat
        '
        Me.tabDarkFlat.Controls.Add(Me.cmdAddDarkFlat)
        Me.tabDarkFlat.Controls.Add(Me.lstDarkFlat)
        Me.tabDarkFlat.Location = New System.Drawing.Point(23, 4)
        Me.tabDarkFlat.Name = "tabDarkFlat"
        Me.tabDarkFlat.Size = New System.Drawing.Size(209, 389)
        Me.tabDarkFlat.TabIndex = 6
        Me.tabDarkFlat.Text = "DarkFlat"
        '
        'cmdAddDarkFlat
        '
        Me.cmdAddDarkFlat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddDarkFlat.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdAddDarkFlat.ImageIndex = 0
        Me.cmdAddDarkFlat.ImageList = Me.imgList
        Me.cmdAddDarkFlat.Location = New System.Drawing.Point(12, 328)
        Me.cmdAddDarkFlat.Name = "cmdAddDarkFlat"
        Me.cmdAddDarkFlat.Size = New System.Drawing.Size(28, 28)
        Me.cmdAddDarkFlat.TabIndex = 5
        '
        'lstDarkFlat
        '
        Me.lstDarkFlat.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstDarkFlat.Location = New System.Drawing.Point(0, 0)
        Me.lstDarkFlat.Name = "lstDarkFlat"
        Me.lstDarkFlat.Size = New System.Drawing.Size(209, 321)
        Me.lstDarkFlat.TabIndex = 4
        '
        'tabBias
        '
        Me.tabBias.Controls.Add(Me.cmdAddBias)
        Me.tabBias.Controls.Add(Me.lstBias)
        Me.tabBias.Location = New System.Drawing.Point(23, 4)
        Me.tabBias.Name = "tabBias"
        Me.tabBias.Size = New System.Drawing.Size(209, 389)
        Me.tabBias.TabIndex = 5
        Me.tabBias.Text = "Bias"
        '
        'cmdAddBias
        '
        Me.cmdAddBias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddBias.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdAddBias.ImageIndex = 0
        Me.cmdAddBias.ImageList = Me.imgList
        Me.cmdAddBias.Location = New System.Drawing.Point(12, 328)
        Me.cmdAddBias.Name = "cmdAddBias"
        Me.cmdAddBias.Size = New System.Drawing.Size(28, 28)
        Me.cmdAddBias.TabIndex = 5
        '
        'lstBias
        '
        Me.lstBias.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstBias.Location = New System.Drawing.Point(0, 0)
        Me.lstBias.Name = "lstBias"
        Me.lstBias.Size = New System.Drawing.Size(209, 321)
        Me.lstBias.TabIndex = 4
        '
        'tabOpciones
        '
        Me.tabOpciones.Controls.Add(Me.Label5)
        Me.tabOpciones.Controls.Add(Me.GroupBox3)
        Me.tabOpciones.Controls.Add(Me.gCorrelationSize)
        Me.tabOpciones.Controls.Add(Me.gStarOptions)
        Me.tabOpciones.Controls.Add(Me.BarStack)
        Me.tabOpciones.Controls.Add(Me.TStack)
        Me.tabOpciones.Controls.Add(Me.lShrp)
        Me.tabOpciones.Controls.Add(Me.slcMethod)
        Me.tabOpciones.Location = New System.Drawing.Point(23, 4)
        Me.tabOpciones.Name = "tabOpciones"
        Me.tabOpciones.Size = New System.Drawing.Size(209, 389)
        Me.tabOpciones.TabIndex = 2
        Me.tabOpciones.Text = "Opciones"
        Me.tabOpciones.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 16)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Método:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TSigmaCutOff)
        Me.GroupBox3.Controls.Add(Me.chkSaveCalImages)
        Me.GroupBox3.Controls.Add(Me.cBinning)
        Me.GroupBox3.Controls.Add(Me.optDoubleSize)
        Me.GroupBox3.Controls.Add(Me.chkMaxReject)
        Me.GroupBox3.Controls.Add(Me.chkSigmaReject)
        Me.GroupBox3.Controls.Add(Me.chkHistoStretch)
        Me.GroupBox3.Controls.Add(Me.BarBinning)
        Me.GroupBox3.Controls.Add(Me.LBinning)
        Me.GroupBox3.Controls.Add(Me.chkBinning)
        Me.GroupBox3.Location = New System.Drawing.Point(17, 196)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(179, 152)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Opciones"
        '
        'TSigmaCutOff
        '
        Me.TSigmaCutOff.DecimalPlaces = 1
        Me.TSigmaCutOff.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TSigmaCutOff.Location = New System.Drawing.Point(108, 126)
        Me.TSigmaCutOff.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.TSigmaCutOff.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.TSigmaCutOff.Name = "TSigmaCutOff"
        Me.TSigmaCutOff.Size = New System.Drawing.Size(63, 20)
        Me.TSigmaCutOff.TabIndex = 43
        Me.TSigmaCutOff.ThousandsSeparator = True
        Me.TSigmaCutOff.Value = New Decimal(New Integer() {25, 0, 0, 65536})
        '
        'chkSaveCalImages
        '
        Me.chkSaveCalImages.Location = New System.Drawing.Point(12, 29)
        Me.chkSaveCalImages.Name = "chkSaveCalImages"
        Me.chkSaveCalImages.Size = New System.Drawing.Size(123, 21)
        Me.chkSaveCalImages.TabIndex = 24
        Me.chkSaveCalImages.Text = "Guardar imagenes"
        '
        'cBinning
        '
        Me.cBinning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cBinning.Items.AddRange(New Object() {"2x2", "3x3", "4x4"})
        Me.cBinning.Location = New System.Drawing.Point(80, 66)
        Me.cBinning.Name = "cBinning"
        Me.cBinning.Size = New System.Drawing.Size(71, 21)
        Me.cBinning.TabIndex = 39
        '
        'optDoubleSize
        '
        Me.optDoubleSize.Location = New System.Drawing.Point(12, 48)
        Me.optDoubleSize.Name = "optDoubleSize"
        Me.optDoubleSize.Size = New System.Drawing.Size(154, 19)
        Me.optDoubleSize.TabIndex = 42
        Me.optDoubleSize.Text = "Duplicar tamaño del tapiz"
        '
        'chkMaxReject
        '
        Me.chkMaxReject.Checked = True
        Me.chkMaxReject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMaxReject.Location = New System.Drawing.Point(12, 106)
        Me.chkMaxReject.Name = "chkMaxReject"
        Me.chkMaxReject.Size = New System.Drawing.Size(104, 19)
        Me.chkMaxReject.TabIndex = 2
        Me.chkMaxReject.Text = "Excluir máximo"
        Me.chkMaxReject.Visible = False
        '
        'chkSigmaReject
        '
        Me.chkSigmaReject.Checked = True
        Me.chkSigmaReject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSigmaReject.Location = New System.Drawing.Point(12, 125)
        Me.chkSigmaReject.Name = "chkSigmaReject"
        Me.chkSigmaReject.Size = New System.Drawing.Size(104, 19)
        Me.chkSigmaReject.TabIndex = 1
        Me.chkSigmaReject.Text = "Recorte Sigma"
        '
        'chkHistoStretch
        '
        Me.chkHistoStretch.Location = New System.Drawing.Point(12, 12)
        Me.chkHistoStretch.Name = "chkHistoStretch"
        Me.chkHistoStretch.Size = New System.Drawing.Size(149, 21)
        Me.chkHistoStretch.TabIndex = 0
        Me.chkHistoStretch.Text = "Ajustar Histograma"
        '
        'BarBinning
        '
        Me.BarBinning.AutoSize = False
        Me.BarBinning.LargeChange = 1
        Me.BarBinning.Location = New System.Drawing.Point(13, 89)
        Me.BarBinning.Maximum = 100
        Me.BarBinning.Minimum = 1
        Me.BarBinning.Name = "BarBinning"
        Me.BarBinning.Size = New System.Drawing.Size(92, 16)
        Me.BarBinning.TabIndex = 37
        Me.BarBinning.TickStyle = System.Windows.Forms.TickStyle.None
        Me.BarBinning.Value = 100
        '
        'LBinning
        '
        Me.LBinning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBinning.Location = New System.Drawing.Point(108, 89)
        Me.LBinning.Name = "LBinning"
        Me.LBinning.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LBinning.Size = New System.Drawing.Size(42, 20)
        Me.LBinning.TabIndex = 38
        Me.LBinning.Text = "100"
        Me.LBinning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkBinning
        '
        Me.chkBinning.Location = New System.Drawing.Point(12, 66)
        Me.chkBinning.Name = "chkBinning"
        Me.chkBinning.Size = New System.Drawing.Size(65, 19)
        Me.chkBinning.TabIndex = 41
        Me.chkBinning.Text = "Binning:"
        '
        'gCorrelationSize
        '
        Me.gCorrelationSize.Controls.Add(Me.chkFFT256)
        Me.gCorrelationSize.Controls.Add(Me.chkFFT128)
        Me.gCorrelationSize.Controls.Add(Me.chkFFT64)
        Me.gCorrelationSize.Location = New System.Drawing.Point(26, 77)
        Me.gCorrelationSize.Name = "gCorrelationSize"
        Me.gCorrelationSize.Size = New System.Drawing.Size(153, 45)
        Me.gCorrelationSize.TabIndex = 21
        Me.gCorrelationSize.TabStop = False
        Me.gCorrelationSize.Text = "Tamaño de FFT"
        '
        'chkFFT256
        '
        Me.chkFFT256.Location = New System.Drawing.Point(97, 14)
        Me.chkFFT256.Name = "chkFFT256"
        Me.chkFFT256.Size = New System.Drawing.Size(44, 24)
        Me.chkFFT256.TabIndex = 3
        Me.chkFFT256.Text = "256"
        '
        'chkFFT128
        '
        Me.chkFFT128.Location = New System.Drawing.Point(57, 14)
        Me.chkFFT128.Name = "chkFFT128"
        Me.chkFFT128.Size = New System.Drawing.Size(42, 24)
        Me.chkFFT128.TabIndex = 2
        Me.chkFFT128.Text = "128"
        '
        'chkFFT64
        '
        Me.chkFFT64.Location = New System.Drawing.Point(17, 14)
        Me.chkFFT64.Name = "chkFFT64"
        Me.chkFFT64.Size = New System.Drawing.Size(43, 24)
        Me.chkFFT64.TabIndex = 1
        Me.chkFFT64.Text = "64"
        '
        'gStarOptions
        '
        Me.gStarOptions.Controls.Add(Me.TidxBR)
        Me.gStarOptions.Controls.Add(Me.TRadArea)
        Me.gStarOptions.Controls.Add(Me.Label4)
        Me.gStarOptions.Controls.Add(Me.Label1)
        Me.gStarOptions.Controls.Add(Me.TMaxStarRad)
        Me.gStarOptions.Controls.Add(Me.Label2)
        Me.gStarOptions.Controls.Add(Me.TBorderDist)
        Me.gStarOptions.Controls.Add(Me.Label3)
        Me.gStarOptions.Location = New System.Drawing.Point(15, 79)
        Me.gStarOptions.Name = "gStarOptions"
        Me.gStarOptions.Size = New System.Drawing.Size(178, 110)
        Me.gStarOptions.TabIndex = 20
        Me.gStarOptions.TabStop = False
        Me.gStarOptions.Text = "Búsqueda automática"
        '
        'TidxBR
        '
        Me.TidxBR.Location = New System.Drawing.Point(140, 21)
        Me.TidxBR.Name = "TidxBR"
        Me.TidxBR.Size = New System.Drawing.Size(29, 20)
        Me.TidxBR.TabIndex = 12
        Me.TidxBR.Text = "5"
        Me.Ayuda.SetToolTip(Me.TidxBR, "Iluminación mínima requqrida. Valores pequeños requieren mucha iluminación.")
        '
        'TRadArea
        '
        Me.TRadArea.Location = New System.Drawing.Point(140, 81)
        Me.TRadArea.Name = "TRadArea"
        Me.TRadArea.Size = New System.Drawing.Size(29, 20)
        Me.TRadArea.TabIndex = 18
        Me.TRadArea.Text = "5"
        Me.Ayuda.SetToolTip(Me.TRadArea, "en pixels")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Radio de inspección max.:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Distancia max. del borde:"
        '
        'TMaxStarRad
        '
        Me.TMaxStarRad.Location = New System.Drawing.Point(140, 61)
        Me.TMaxStarRad.Name = "TMaxStarRad"
        Me.TMaxStarRad.Size = New System.Drawing.Size(29, 20)
        Me.TMaxStarRad.TabIndex = 16
        Me.TMaxStarRad.Text = "15"
        Me.Ayuda.SetToolTip(Me.TMaxStarRad, "Nº máximo de píxels de radio para considerarlo una estrella")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Índice de tolerancia:"
        '
        'TBorderDist
        '
        Me.TBorderDist.Location = New System.Drawing.Point(140, 41)
        Me.TBorderDist.Name = "TBorderDist"
        Me.TBorderDist.Size = New System.Drawing.Size(29, 20)
        Me.TBorderDist.TabIndex = 14
        Me.TBorderDist.Text = "5"
        Me.Ayuda.SetToolTip(Me.TBorderDist, "Nº de pixels desde el borde.")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Radio máximo de estrella:"
        '
        'BarStack
        '
        Me.BarStack.AutoSize = False
        Me.BarStack.LargeChange = 1
        Me.BarStack.Location = New System.Drawing.Point(18, 31)
        Me.BarStack.Maximum = 100
        Me.BarStack.Minimum = 1
        Me.BarStack.Name = "BarStack"
        Me.BarStack.Size = New System.Drawing.Size(92, 16)
        Me.BarStack.TabIndex = 10
        Me.BarStack.TickStyle = System.Windows.Forms.TickStyle.None
        Me.Ayuda.SetToolTip(Me.BarStack, "100% hace un promedio matemático. Cuanto más pequeño es el porcentaje más actúa la suma en vez de promediado.")
        Me.BarStack.Value = 100
        '
        'TStack
        '
        Me.TStack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TStack.Location = New System.Drawing.Point(112, 30)
        Me.TStack.Name = "TStack"
        Me.TStack.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TStack.Size = New System.Drawing.Size(42, 20)
        Me.TStack.TabIndex = 11
        Me.TStack.Text = "100"
        Me.TStack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lShrp
        '
        Me.lShrp.AutoSize = True
        Me.lShrp.Location = New System.Drawing.Point(10, 8)
        Me.lShrp.Name = "lShrp"
        Me.lShrp.Size = New System.Drawing.Size(139, 16)
        Me.lShrp.TabIndex = 9
        Me.lShrp.Text = "Divisor para el promediado"
        Me.lShrp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'slcMethod
        '
        Me.slcMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.slcMethod.Location = New System.Drawing.Point(60, 55)
        Me.slcMethod.Name = "slcMethod"
        Me.slcMethod.Size = New System.Drawing.Size(132, 21)
        Me.slcMethod.TabIndex = 16
        '
        'cmdCalibrate
        '
        Me.cmdCalibrate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCalibrate.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCalibrate.ImageIndex = 6
        Me.cmdCalibrate.ImageList = Me.imgList
        Me.cmdCalibrate.Location = New System.Drawing.Point(192, 360)
        Me.cmdCalibrate.Name = "cmdCalibrate"
        Me.cmdCalibrate.Size = New System.Drawing.Size(28, 28)
        Me.cmdCalibrate.TabIndex = 5
        Me.Ayuda.SetToolTip(Me.cmdCalibrate, "Calibrar")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Multiselect = True
        '
        'FRRegistration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(235, 398)
        Me.Controls.Add(Me.cmdCalibrate)
        Me.Controls.Add(Me.Pestañas)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FRRegistration"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Alineamiento"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Pestañas.ResumeLayout(False)
        Me.tabImages.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.ImgTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDark.ResumeLayout(False)
        CType(Me.DarkTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFlat.ResumeLayout(False)
        CType(Me.FlatTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDarkFlat.ResumeLayout(False)
        Me.tabBias.ResumeLayout(False)
        Me.tabOpciones.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.TSigmaCutOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarBinning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gCorrelationSize.ResumeLayout(False)
        Me.gStarOptions.ResumeLayout(False)
        CType(Me.BarStack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
