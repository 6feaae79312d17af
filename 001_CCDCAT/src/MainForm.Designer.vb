Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnAlignStak As System.Windows.Forms.MenuItem
    Friend WithEvents mnExit As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnImgProccess As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnAcercaDe As System.Windows.Forms.MenuItem
    Friend WithEvents mnWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnVertMosaic As System.Windows.Forms.MenuItem
    Friend WithEvents mnHorizMosaic As System.Windows.Forms.MenuItem
    Friend WithEvents mnImagen As System.Windows.Forms.MenuItem
    Friend WithEvents mnFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnFile = New System.Windows.Forms.MenuItem()
        Me.mnOpen = New System.Windows.Forms.MenuItem()
        Me.mnSave = New System.Windows.Forms.MenuItem()
        Me.mnClose = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnAlignStak = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnExit = New System.Windows.Forms.MenuItem()
        Me.mnImagen = New System.Windows.Forms.MenuItem()
        Me.mnWindow = New System.Windows.Forms.MenuItem()
        Me.mnVertMosaic = New System.Windows.Forms.MenuItem()
        Me.mnHorizMosaic = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnAcercaDe = New System.Windows.Forms.MenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnImgProccess = New System.Windows.Forms.ContextMenu()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnFile, Me.mnImagen, Me.mnWindow, Me.MenuItem4})
        '
        'mnFile
        '
        Me.mnFile.Index = 0
        Me.mnFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnOpen, Me.mnSave, Me.mnClose, Me.MenuItem5, Me.mnAlignStak, Me.MenuItem2, Me.mnExit})
        Me.mnFile.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.mnFile.Text = "Archivo"
        '
        'mnOpen
        '
        Me.mnOpen.Index = 0
        Me.mnOpen.Text = "Abrir"
        '
        'mnSave
        '
        Me.mnSave.Enabled = False
        Me.mnSave.Index = 1
        Me.mnSave.Text = "Guardar"
        '
        'mnClose
        '
        Me.mnClose.Enabled = False
        Me.mnClose.Index = 2
        Me.mnClose.MergeOrder = 1
        Me.mnClose.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnClose.Text = "Cerrar"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.MergeOrder = 2
        Me.MenuItem5.Text = "-"
        '
        'mnAlignStak
        '
        Me.mnAlignStak.Index = 4
        Me.mnAlignStak.MergeOrder = 3
        Me.mnAlignStak.Text = "Calibrar"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'mnExit
        '
        Me.mnExit.Index = 6
        Me.mnExit.MergeOrder = 5
        Me.mnExit.Text = "Salir"
        '
        'mnImagen
        '
        Me.mnImagen.Enabled = False
        Me.mnImagen.Index = 1
        Me.mnImagen.MergeOrder = 1
        Me.mnImagen.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnImagen.Text = "Imagen"
        '
        'mnWindow
        '
        Me.mnWindow.Index = 2
        Me.mnWindow.MdiList = True
        Me.mnWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnVertMosaic, Me.mnHorizMosaic})
        Me.mnWindow.MergeOrder = 2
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
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnAcercaDe})
        Me.MenuItem4.MergeOrder = 3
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
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(594, 330)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "MainForm"
        Me.Text = "CCDCAT 2.0 astro imágenes"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
