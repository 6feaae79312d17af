Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents DirectButton As System.Windows.Forms.ToolBar
    Friend WithEvents mnWindows As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdStack As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnMedian As System.Windows.Forms.MenuItem
    Friend WithEvents mnARDC As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnCustomRotate As System.Windows.Forms.MenuItem
    Friend WithEvents mnMinMax As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnSigmaClip As System.Windows.Forms.MenuItem
    Friend WithEvents mnInvert As System.Windows.Forms.MenuItem
    Friend WithEvents mn180 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnCurve As System.Windows.Forms.MenuItem
    Friend WithEvents mnEQ As System.Windows.Forms.MenuItem
    Friend WithEvents mnHistoStretch As System.Windows.Forms.MenuItem
    Friend WithEvents cmdFFT As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Zoom As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdARDC As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdConvolution As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdBlur As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnClean As System.Windows.Forms.MenuItem
    Friend WithEvents mnUnsharp As System.Windows.Forms.MenuItem
    Friend WithEvents cmdUnsharpMask As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdClean As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnFiltros As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdCrop As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdRezise As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdCustomRotate As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdRot180 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdRot90Left As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdRot90Right As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnAutocorrelation As System.Windows.Forms.MenuItem
    Friend WithEvents mnAutoFlat As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdVFlip As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnRGBLevels As System.Windows.Forms.MenuItem
    Friend WithEvents mn90Left As System.Windows.Forms.MenuItem
    Friend WithEvents mnGamma As System.Windows.Forms.MenuItem
    Friend WithEvents mnColor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnHFlip As System.Windows.Forms.MenuItem
    Friend WithEvents mnVFlip As System.Windows.Forms.MenuItem
    Friend WithEvents cmdSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnRotate As System.Windows.Forms.MenuItem
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdHFlip As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToggleInfo As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnRezise As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents mnFFT As System.Windows.Forms.MenuItem
    Friend WithEvents mnConvolution As System.Windows.Forms.MenuItem
    Friend WithEvents mnDeconvolve As System.Windows.Forms.MenuItem
    Friend WithEvents mnCrop As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnAstrometry As System.Windows.Forms.MenuItem
    Friend WithEvents mn90Right As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnOpen = New System.Windows.Forms.MenuItem()
        Me.mnCopy = New System.Windows.Forms.MenuItem()
        Me.mnSave = New System.Windows.Forms.MenuItem()
        Me.mnClose = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnAlignStak = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnExit = New System.Windows.Forms.MenuItem()
        Me.mnFiltros = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnRGBLevels = New System.Windows.Forms.MenuItem()
        Me.mnGamma = New System.Windows.Forms.MenuItem()
        Me.mnColor = New System.Windows.Forms.MenuItem()
        Me.mnHistoStretch = New System.Windows.Forms.MenuItem()
        Me.mnEQ = New System.Windows.Forms.MenuItem()
        Me.mnCurve = New System.Windows.Forms.MenuItem()
        Me.mnInvert = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnClean = New System.Windows.Forms.MenuItem()
        Me.mnUnsharp = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnAutoFlat = New System.Windows.Forms.MenuItem()
        Me.mnConvolution = New System.Windows.Forms.MenuItem()
        Me.mnAutocorrelation = New System.Windows.Forms.MenuItem()
        Me.mnSigmaClip = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.mnMinMax = New System.Windows.Forms.MenuItem()
        Me.mnMedian = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.mnHFlip = New System.Windows.Forms.MenuItem()
        Me.mnVFlip = New System.Windows.Forms.MenuItem()
        Me.mnRotate = New System.Windows.Forms.MenuItem()
        Me.mn90Right = New System.Windows.Forms.MenuItem()
        Me.mn90Left = New System.Windows.Forms.MenuItem()
        Me.mn180 = New System.Windows.Forms.MenuItem()
        Me.mnCustomRotate = New System.Windows.Forms.MenuItem()
        Me.mnRezise = New System.Windows.Forms.MenuItem()
        Me.mnCrop = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.mnFFT = New System.Windows.Forms.MenuItem()
        Me.mnDeconvolve = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnAstrometry = New System.Windows.Forms.MenuItem()
        Me.mnARDC = New System.Windows.Forms.MenuItem()
        Me.mnWindow = New System.Windows.Forms.MenuItem()
        Me.mnVertMosaic = New System.Windows.Forms.MenuItem()
        Me.mnHorizMosaic = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.mnWindows = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnAcercaDe = New System.Windows.Forms.MenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnImgProccess = New System.Windows.Forms.ContextMenu()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Zoom = New System.Windows.Forms.NumericUpDown()
        Me.DirectButton = New System.Windows.Forms.ToolBar()
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
        Me.cmdOpen = New System.Windows.Forms.ToolBarButton()
        Me.cmdStack = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton()
        Me.cmdSave = New System.Windows.Forms.ToolBarButton()
        Me.cmdCopy = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton()
        Me.ToggleInfo = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton()
        Me.cmdHFlip = New System.Windows.Forms.ToolBarButton()
        Me.cmdVFlip = New System.Windows.Forms.ToolBarButton()
        Me.cmdRot90Right = New System.Windows.Forms.ToolBarButton()
        Me.cmdRot90Left = New System.Windows.Forms.ToolBarButton()
        Me.cmdRot180 = New System.Windows.Forms.ToolBarButton()
        Me.cmdCustomRotate = New System.Windows.Forms.ToolBarButton()
        Me.cmdRezise = New System.Windows.Forms.ToolBarButton()
        Me.cmdCrop = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton()
        Me.cmdClean = New System.Windows.Forms.ToolBarButton()
        Me.cmdUnsharpMask = New System.Windows.Forms.ToolBarButton()
        Me.cmdBlur = New System.Windows.Forms.ToolBarButton()
        Me.cmdConvolution = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton()
        Me.cmdARDC = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton()
        Me.cmdFFT = New System.Windows.Forms.ToolBarButton()
        Me.Panel1.SuspendLayout()
        CType(Me.Zoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnFiltros, Me.mnWindow, Me.MenuItem4})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnOpen, Me.mnCopy, Me.mnSave, Me.mnClose, Me.MenuItem5, Me.mnAlignStak, Me.MenuItem7, Me.mnExit})
        Me.MenuItem1.Text = "Archivo"
        '
        'mnOpen
        '
        Me.mnOpen.Index = 0
        Me.mnOpen.Text = "Abrir"
        '
        'mnCopy
        '
        Me.mnCopy.Index = 1
        Me.mnCopy.Text = "Crear duplicado"
        '
        'mnSave
        '
        Me.mnSave.Enabled = False
        Me.mnSave.Index = 2
        Me.mnSave.Text = "Guardar"
        '
        'mnClose
        '
        Me.mnClose.Enabled = False
        Me.mnClose.Index = 3
        Me.mnClose.Text = "Cerrar"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'mnAlignStak
        '
        Me.mnAlignStak.Index = 5
        Me.mnAlignStak.Text = "Calibrar"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 6
        Me.MenuItem7.Text = "-"
        '
        'mnExit
        '
        Me.mnExit.Index = 7
        Me.mnExit.Text = "Salir"
        '
        'mnFiltros
        '
        Me.mnFiltros.Enabled = False
        Me.mnFiltros.Index = 1
        Me.mnFiltros.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem10, Me.MenuItem6, Me.MenuItem12, Me.MenuItem17, Me.mnFFT, Me.mnDeconvolve, Me.MenuItem9, Me.mnAstrometry, Me.mnARDC})
        Me.mnFiltros.Text = "Tratamientos"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 0
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnRGBLevels, Me.mnGamma, Me.mnColor, Me.mnHistoStretch, Me.mnEQ, Me.mnCurve, Me.mnInvert})
        Me.MenuItem8.Text = "Ajustar"
        '
        'mnRGBLevels
        '
        Me.mnRGBLevels.Enabled = False
        Me.mnRGBLevels.Index = 0
        Me.mnRGBLevels.Text = "Niveles RGB"
        '
        'mnGamma
        '
        Me.mnGamma.Index = 1
        Me.mnGamma.Text = "Gamma"
        '
        'mnColor
        '
        Me.mnColor.Index = 2
        Me.mnColor.Text = "Brillo/Contraste"
        '
        'mnHistoStretch
        '
        Me.mnHistoStretch.Index = 3
        Me.mnHistoStretch.Text = "Ajustar Histograma"
        '
        'mnEQ
        '
        Me.mnEQ.Enabled = False
        Me.mnEQ.Index = 4
        Me.mnEQ.Text = "Ecualización"
        '
        'mnCurve
        '
        Me.mnCurve.Enabled = False
        Me.mnCurve.Index = 5
        Me.mnCurve.Text = "Curva tonal"
        '
        'mnInvert
        '
        Me.mnInvert.Index = 6
        Me.mnInvert.Text = "Invertir"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnClean, Me.mnUnsharp, Me.MenuItem2, Me.mnAutoFlat, Me.mnConvolution, Me.mnAutocorrelation, Me.mnSigmaClip, Me.MenuItem11, Me.mnMinMax, Me.mnMedian})
        Me.MenuItem10.Text = "Filtros"
        '
        'mnClean
        '
        Me.mnClean.Index = 0
        Me.mnClean.Text = "Limpiar fondo"
        '
        'mnUnsharp
        '
        Me.mnUnsharp.Index = 1
        Me.mnUnsharp.Text = "Unharp Mask"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "Desenfoque gaussiano"
        '
        'mnAutoFlat
        '
        Me.mnAutoFlat.Index = 3
        Me.mnAutoFlat.Text = "Viñeteo"
        '
        'mnConvolution
        '
        Me.mnConvolution.Index = 4
        Me.mnConvolution.Text = "Convolucion"
        '
        'mnAutocorrelation
        '
        Me.mnAutocorrelation.Index = 5
        Me.mnAutocorrelation.Text = "Autocorrelación"
        Me.mnAutocorrelation.Visible = False
        '
        'mnSigmaClip
        '
        Me.mnSigmaClip.Index = 6
        Me.mnSigmaClip.Text = "Recorte Sigma"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 7
        Me.MenuItem11.Text = "-"
        '
        'mnMinMax
        '
        Me.mnMinMax.Index = 8
        Me.mnMinMax.Text = "Mínimo/Máximo"
        '
        'mnMedian
        '
        Me.mnMedian.Index = 9
        Me.mnMedian.Text = "Mediana"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "-"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnHFlip, Me.mnVFlip, Me.mnRotate, Me.mnRezise, Me.mnCrop})
        Me.MenuItem12.Text = "Geometría"
        '
        'mnHFlip
        '
        Me.mnHFlip.Index = 0
        Me.mnHFlip.Text = "Espejo Horizontal"
        '
        'mnVFlip
        '
        Me.mnVFlip.Index = 1
        Me.mnVFlip.Text = "Espejo vertical"
        '
        'mnRotate
        '
        Me.mnRotate.Index = 2
        Me.mnRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mn90Right, Me.mn90Left, Me.mn180, Me.mnCustomRotate})
        Me.mnRotate.Text = "Rotar"
        '
        'mn90Right
        '
        Me.mn90Right.Index = 0
        Me.mn90Right.Text = "90º a la derecha"
        '
        'mn90Left
        '
        Me.mn90Left.Index = 1
        Me.mn90Left.Text = "90º a la izquierda"
        '
        'mn180
        '
        Me.mn180.Index = 2
        Me.mn180.Text = "180º"
        '
        'mnCustomRotate
        '
        Me.mnCustomRotate.Index = 3
        Me.mnCustomRotate.Text = "Personalizado"
        '
        'mnRezise
        '
        Me.mnRezise.Index = 3
        Me.mnRezise.Text = "Tamaño"
        '
        'mnCrop
        '
        Me.mnCrop.Index = 4
        Me.mnCrop.Text = "Recortar"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 4
        Me.MenuItem17.Text = "-"
        Me.MenuItem17.Visible = False
        '
        'mnFFT
        '
        Me.mnFFT.Index = 5
        Me.mnFFT.Text = "FFT"
        '
        'mnDeconvolve
        '
        Me.mnDeconvolve.Index = 6
        Me.mnDeconvolve.Text = "Deconvolución"
        Me.mnDeconvolve.Visible = False
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 7
        Me.MenuItem9.Text = "-"
        '
        'mnAstrometry
        '
        Me.mnAstrometry.Index = 8
        Me.mnAstrometry.RadioCheck = True
        Me.mnAstrometry.Text = "Astrometría"
        '
        'mnARDC
        '
        Me.mnARDC.Enabled = False
        Me.mnARDC.Index = 9
        Me.mnARDC.Text = "Identificar estrellas"
        '
        'mnWindow
        '
        Me.mnWindow.Index = 2
        Me.mnWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnVertMosaic, Me.mnHorizMosaic, Me.MenuItem15, Me.mnWindows})
        Me.mnWindow.Text = "Ventana"
        '
        'mnVertMosaic
        '
        Me.mnVertMosaic.Index = 0
        Me.mnVertMosaic.Text = "Mosaico Vertical"
        '
        'mnHorizMosaic
        '
        Me.mnHorizMosaic.Index = 1
        Me.mnHorizMosaic.Text = "Mosaico Horizontal"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 2
        Me.MenuItem15.Text = "-"
        '
        'mnWindows
        '
        Me.mnWindows.Index = 3
        Me.mnWindows.MdiList = True
        Me.mnWindows.Text = "Ventanas"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnAcercaDe})
        Me.MenuItem4.Text = "Ayuda"
        '
        'mnAcercaDe
        '
        Me.mnAcercaDe.Index = 0
        Me.mnAcercaDe.Text = "Acerca de..."
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnImgProccess
        '
        Me.mnImgProccess.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3})
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "asdasd"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Zoom)
        Me.Panel1.Controls.Add(Me.DirectButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(594, 29)
        Me.Panel1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(494, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Zoom:"
        '
        'Zoom
        '
        Me.Zoom.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Zoom.Location = New System.Drawing.Point(532, 5)
        Me.Zoom.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Zoom.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Zoom.Name = "Zoom"
        Me.Zoom.Size = New System.Drawing.Size(53, 20)
        Me.Zoom.TabIndex = 4
        Me.Zoom.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'DirectButton
        '
        Me.DirectButton.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.cmdOpen, Me.cmdStack, Me.ToolBarButton2, Me.cmdSave, Me.cmdCopy, Me.ToolBarButton3, Me.ToggleInfo, Me.ToolBarButton4, Me.cmdHFlip, Me.cmdVFlip, Me.cmdRot90Right, Me.cmdRot90Left, Me.cmdRot180, Me.cmdCustomRotate, Me.cmdRezise, Me.cmdCrop, Me.ToolBarButton5, Me.cmdClean, Me.cmdUnsharpMask, Me.cmdBlur, Me.cmdConvolution, Me.ToolBarButton6, Me.cmdARDC, Me.ToolBarButton7, Me.cmdFFT})
        Me.DirectButton.DropDownArrows = True
        Me.DirectButton.ImageList = Me.ImageList1
        Me.DirectButton.Location = New System.Drawing.Point(0, 0)
        Me.DirectButton.Name = "DirectButton"
        Me.DirectButton.ShowToolTips = True
        Me.DirectButton.Size = New System.Drawing.Size(594, 28)
        Me.DirectButton.TabIndex = 3
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdOpen
        '
        Me.cmdOpen.ImageIndex = 1
        Me.cmdOpen.Tag = "Open"
        Me.cmdOpen.ToolTipText = "Abrir"
        '
        'cmdStack
        '
        Me.cmdStack.ImageIndex = 0
        Me.cmdStack.Tag = "Stack"
        Me.cmdStack.ToolTipText = "Calibrar"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.ImageIndex = 4
        Me.cmdSave.Tag = "Save"
        Me.cmdSave.ToolTipText = "Guardar"
        '
        'cmdCopy
        '
        Me.cmdCopy.Enabled = False
        Me.cmdCopy.ImageIndex = 3
        Me.cmdCopy.Tag = "Copy"
        Me.cmdCopy.ToolTipText = "Crear duplicado"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToggleInfo
        '
        Me.ToggleInfo.Enabled = False
        Me.ToggleInfo.ImageIndex = 5
        Me.ToggleInfo.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ToggleInfo.Tag = "Info"
        Me.ToggleInfo.ToolTipText = "Información"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdHFlip
        '
        Me.cmdHFlip.Enabled = False
        Me.cmdHFlip.ImageIndex = 6
        Me.cmdHFlip.Tag = "HFlip"
        Me.cmdHFlip.ToolTipText = "Reflejo horizontal"
        '
        'cmdVFlip
        '
        Me.cmdVFlip.Enabled = False
        Me.cmdVFlip.ImageIndex = 7
        Me.cmdVFlip.Tag = "VFlip"
        Me.cmdVFlip.ToolTipText = "Reflejo vertical"
        '
        'cmdRot90Right
        '
        Me.cmdRot90Right.Enabled = False
        Me.cmdRot90Right.ImageIndex = 8
        Me.cmdRot90Right.Tag = "Rot90Right"
        Me.cmdRot90Right.ToolTipText = "Rotar 90º a la derecha"
        '
        'cmdRot90Left
        '
        Me.cmdRot90Left.Enabled = False
        Me.cmdRot90Left.ImageIndex = 9
        Me.cmdRot90Left.Tag = "Rot90Left"
        Me.cmdRot90Left.ToolTipText = "Rotar 90º a la izquierda"
        '
        'cmdRot180
        '
        Me.cmdRot180.Enabled = False
        Me.cmdRot180.ImageIndex = 11
        Me.cmdRot180.Tag = "Rot180"
        Me.cmdRot180.ToolTipText = "Rotar 180º "
        '
        'cmdCustomRotate
        '
        Me.cmdCustomRotate.Enabled = False
        Me.cmdCustomRotate.ImageIndex = 13
        Me.cmdCustomRotate.Tag = "CustomRotate"
        Me.cmdCustomRotate.ToolTipText = "Rotación personalizada"
        '
        'cmdRezise
        '
        Me.cmdRezise.Enabled = False
        Me.cmdRezise.ImageIndex = 12
        Me.cmdRezise.Tag = "Rezise"
        Me.cmdRezise.ToolTipText = "Tamaño"
        '
        'cmdCrop
        '
        Me.cmdCrop.Enabled = False
        Me.cmdCrop.ImageIndex = 14
        Me.cmdCrop.Tag = "Crop"
        Me.cmdCrop.ToolTipText = "Recortar"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Enabled = False
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdClean
        '
        Me.cmdClean.Enabled = False
        Me.cmdClean.ImageIndex = 16
        Me.cmdClean.Tag = "Clean"
        Me.cmdClean.ToolTipText = "Filtro de limpieza de fondo"
        '
        'cmdUnsharpMask
        '
        Me.cmdUnsharpMask.Enabled = False
        Me.cmdUnsharpMask.ImageIndex = 19
        Me.cmdUnsharpMask.Tag = "Unsharp"
        Me.cmdUnsharpMask.ToolTipText = "Filtro Unsharp Mask"
        '
        'cmdBlur
        '
        Me.cmdBlur.Enabled = False
        Me.cmdBlur.ImageIndex = 20
        Me.cmdBlur.Tag = "Blur"
        Me.cmdBlur.ToolTipText = "Desenfoque Gaussiano"
        '
        'cmdConvolution
        '
        Me.cmdConvolution.Enabled = False
        Me.cmdConvolution.ImageIndex = 18
        Me.cmdConvolution.Tag = "Convolution"
        Me.cmdConvolution.ToolTipText = "Filtros de Convolución"
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdARDC
        '
        Me.cmdARDC.Enabled = False
        Me.cmdARDC.ImageIndex = 15
        Me.cmdARDC.Tag = "ARDC"
        Me.cmdARDC.ToolTipText = "Identificar estrellas"
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdFFT
        '
        Me.cmdFFT.Enabled = False
        Me.cmdFFT.ImageIndex = 23
        Me.cmdFFT.Tag = "FFT"
        Me.cmdFFT.ToolTipText = "Espacio de frecuencias"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(594, 330)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "MainForm"
        Me.Text = "CCDCAT 1.4 astro imágenes"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        CType(Me.Zoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
