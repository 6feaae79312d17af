<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImgContainer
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents img As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnImagen As System.Windows.Forms.MenuItem
    Friend WithEvents mnFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents mnRGBLevels As System.Windows.Forms.MenuItem
    Friend WithEvents mnGamma As System.Windows.Forms.MenuItem
    Friend WithEvents mnColor As System.Windows.Forms.MenuItem
    Friend WithEvents mnHistoStretch As System.Windows.Forms.MenuItem
    Friend WithEvents mnEQ As System.Windows.Forms.MenuItem
    Friend WithEvents mnCurve As System.Windows.Forms.MenuItem
    Friend WithEvents mnInvert As System.Windows.Forms.MenuItem
    Friend WithEvents mnUnsharp As System.Windows.Forms.MenuItem
    Friend WithEvents mnAutoFlat As System.Windows.Forms.MenuItem
    Friend WithEvents mnConvolution As System.Windows.Forms.MenuItem
    Friend WithEvents mnSigmaClip As System.Windows.Forms.MenuItem
    Friend WithEvents mnMinMax As System.Windows.Forms.MenuItem
    Friend WithEvents mnMedian As System.Windows.Forms.MenuItem
    Friend WithEvents mnHFlip As System.Windows.Forms.MenuItem
    Friend WithEvents mnVFlip As System.Windows.Forms.MenuItem
    Friend WithEvents mnRotate As System.Windows.Forms.MenuItem
    Friend WithEvents mn90Right As System.Windows.Forms.MenuItem
    Friend WithEvents mn90Left As System.Windows.Forms.MenuItem
    Friend WithEvents mn180 As System.Windows.Forms.MenuItem
    Friend WithEvents mnCustomRotate As System.Windows.Forms.MenuItem
    Friend WithEvents mnRezise As System.Windows.Forms.MenuItem
    Friend WithEvents mnCrop As System.Windows.Forms.MenuItem
    Friend WithEvents mnAstrometry As System.Windows.Forms.MenuItem
    Friend WithEvents mnARDC As System.Windows.Forms.MenuItem
    Friend WithEvents mnBlur As System.Windows.Forms.MenuItem
    Friend WithEvents mnImgOP As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdBinning As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnSubMedian As System.Windows.Forms.MenuItem
    Friend WithEvents mnSubMean As System.Windows.Forms.MenuItem
    Friend WithEvents mnNormalize As System.Windows.Forms.MenuItem
    Friend WithEvents cmdDDP As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ImgContainer))
        Me.img = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnFile = New System.Windows.Forms.MenuItem
        Me.mnSave = New System.Windows.Forms.MenuItem
        Me.mnClose = New System.Windows.Forms.MenuItem
        Me.mnImagen = New System.Windows.Forms.MenuItem
        Me.mnDuplicate = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnRGBLevels = New System.Windows.Forms.MenuItem
        Me.mnGamma = New System.Windows.Forms.MenuItem
        Me.mnColor = New System.Windows.Forms.MenuItem
        Me.mnEQ = New System.Windows.Forms.MenuItem
        Me.mnCurve = New System.Windows.Forms.MenuItem
        Me.mnInvert = New System.Windows.Forms.MenuItem
        Me.cmdBinning = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnHistoStretch = New System.Windows.Forms.MenuItem
        Me.mnSubMedian = New System.Windows.Forms.MenuItem
        Me.mnSubMean = New System.Windows.Forms.MenuItem
        Me.mnNormalize = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnUnsharp = New System.Windows.Forms.MenuItem
        Me.mnBlur = New System.Windows.Forms.MenuItem
        Me.mnAutoFlat = New System.Windows.Forms.MenuItem
        Me.mnConvolution = New System.Windows.Forms.MenuItem
        Me.mnSigmaClip = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnMinMax = New System.Windows.Forms.MenuItem
        Me.mnMedian = New System.Windows.Forms.MenuItem
        Me.cmdDDP = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.mnHFlip = New System.Windows.Forms.MenuItem
        Me.mnVFlip = New System.Windows.Forms.MenuItem
        Me.mnRotate = New System.Windows.Forms.MenuItem
        Me.mn90Right = New System.Windows.Forms.MenuItem
        Me.mn90Left = New System.Windows.Forms.MenuItem
        Me.mn180 = New System.Windows.Forms.MenuItem
        Me.mnCustomRotate = New System.Windows.Forms.MenuItem
        Me.mnRezise = New System.Windows.Forms.MenuItem
        Me.mnCrop = New System.Windows.Forms.MenuItem
        Me.mnImgOP = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnAstrometry = New System.Windows.Forms.MenuItem
        Me.mnARDC = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'img
        '
        Me.img.Cursor = System.Windows.Forms.Cursors.Cross
        Me.img.Location = New System.Drawing.Point(5, 0)
        Me.img.Name = "img"
        Me.img.Size = New System.Drawing.Size(292, 273)
        Me.img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img.TabIndex = 1
        Me.img.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnFile, Me.mnImagen})
        '
        'mnFile
        '
        Me.mnFile.Index = 0
        Me.mnFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSave, Me.mnClose})
        Me.mnFile.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnFile.Text = "Archivo"
        '
        'mnSave
        '
        Me.mnSave.Index = 0
        Me.mnSave.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnSave.Text = "Guardar"
        '
        'mnClose
        '
        Me.mnClose.Index = 1
        Me.mnClose.MergeType = System.Windows.Forms.MenuMerge.Replace
        Me.mnClose.Text = "Cerrar"
        '
        'mnImagen
        '
        Me.mnImagen.Index = 1
        Me.mnImagen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnDuplicate, Me.MenuItem1, Me.MenuItem9, Me.MenuItem20, Me.mnImgOP, Me.MenuItem3, Me.mnAstrometry, Me.mnARDC})
        Me.mnImagen.MergeOrder = 1
        Me.mnImagen.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnImagen.Text = "Imagen"
        '
        'mnDuplicate
        '
        Me.mnDuplicate.Index = 0
        Me.mnDuplicate.Text = "Duplicar"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnRGBLevels, Me.mnGamma, Me.mnColor, Me.mnEQ, Me.mnCurve, Me.mnInvert, Me.cmdBinning, Me.MenuItem2})
        Me.MenuItem1.Text = "Ajustar"
        '
        'mnRGBLevels
        '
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
        'mnEQ
        '
        Me.mnEQ.Index = 3
        Me.mnEQ.Text = "Histograma"
        '
        'mnCurve
        '
        Me.mnCurve.Index = 4
        Me.mnCurve.Text = "Curvas"
        '
        'mnInvert
        '
        Me.mnInvert.Index = 5
        Me.mnInvert.Text = "Invertir"
        '
        'cmdBinning
        '
        Me.cmdBinning.Index = 6
        Me.cmdBinning.Text = "Binning"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 7
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnHistoStretch, Me.mnSubMedian, Me.mnSubMean, Me.mnNormalize})
        Me.MenuItem2.Text = "Estadisticos"
        '
        'mnHistoStretch
        '
        Me.mnHistoStretch.Index = 0
        Me.mnHistoStretch.Text = "Ajustar Histograma"
        '
        'mnSubMedian
        '
        Me.mnSubMedian.Index = 1
        Me.mnSubMedian.Text = "Sustraer Mediana"
        '
        'mnSubMean
        '
        Me.mnSubMean.Index = 2
        Me.mnSubMean.Text = "Sustraer Media"
        '
        'mnNormalize
        '
        Me.mnNormalize.Index = 3
        Me.mnNormalize.Text = "Normalizar"
        Me.mnNormalize.Visible = False
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 2
        Me.MenuItem9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnUnsharp, Me.mnBlur, Me.mnSigmaClip, Me.mnAutoFlat, Me.cmdDDP, Me.MenuItem17, Me.mnConvolution, Me.mnMinMax, Me.mnMedian})
        Me.MenuItem9.Text = "Filtros"
        '
        'mnUnsharp
        '
        Me.mnUnsharp.Index = 0
        Me.mnUnsharp.Text = "Unharp Mask"
        '
        'mnBlur
        '
        Me.mnBlur.Index = 1
        Me.mnBlur.Text = "Desenfoque gaussiano"
        '
        'mnAutoFlat
        '
        Me.mnAutoFlat.Index = 3
        Me.mnAutoFlat.Text = "Viñeteo"
        Me.mnAutoFlat.Visible = False
        '
        'mnConvolution
        '
        Me.mnConvolution.Index = 6
        Me.mnConvolution.Text = "Convolucion"
        '
        'mnSigmaClip
        '
        Me.mnSigmaClip.Index = 2
        Me.mnSigmaClip.Text = "Desenfoque selectivo"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 5
        Me.MenuItem17.Text = "-"
        '
        'mnMinMax
        '
        Me.mnMinMax.Index = 7
        Me.mnMinMax.Text = "Mínimo/Máximo"
        '
        'mnMedian
        '
        Me.mnMedian.Index = 8
        Me.mnMedian.Text = "Mediana"
        '
        'cmdDDP
        '
        Me.cmdDDP.Index = 4
        Me.cmdDDP.Text = "Revelado Digital (DDP)"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 3
        Me.MenuItem20.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnHFlip, Me.mnVFlip, Me.mnRotate, Me.mnRezise, Me.mnCrop})
        Me.MenuItem20.Text = "Geometría"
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
        'mnImgOP
        '
        Me.mnImgOP.Index = 4
        Me.mnImgOP.Text = "Operaciones"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.Text = "-"
        '
        'mnAstrometry
        '
        Me.mnAstrometry.Index = 6
        Me.mnAstrometry.RadioCheck = True
        Me.mnAstrometry.Text = "Astrometría"
        Me.mnAstrometry.Visible = False
        '
        'mnARDC
        '
        Me.mnARDC.Enabled = False
        Me.mnARDC.Index = 7
        Me.mnARDC.Text = "Identificar estrellas"
        Me.mnARDC.Visible = False
        '
        'ImgContainer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(308, 245)
        Me.Controls.Add(Me.img)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "ImgContainer"
        Me.Text = "ImgContainer"
        Me.ResumeLayout(False)

    End Sub

End Class
