Partial Class ImgContainer
    Inherits System.Windows.Forms.Form

    Friend WithEvents Ayuda As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnEDF As System.Windows.Forms.MenuItem

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        imgClone = Nothing
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ImgContainer))
        Me.img = New System.Windows.Forms.PictureBox
        Me.Ayuda = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnEDF = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'img
        '
        Me.img.Cursor = System.Windows.Forms.Cursors.Cross
        Me.img.Location = New System.Drawing.Point(0, 0)
        Me.img.Name = "img"
        Me.img.Size = New System.Drawing.Size(292, 273)
        Me.img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img.TabIndex = 0
        Me.img.TabStop = False
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnEDF})
        '
        'mnEDF
        '
        Me.mnEDF.Index = 0
        Me.mnEDF.Text = "EDF"
        '
        'ImgContainer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.img)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ImgContainer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ImgContainer"
        Me.ResumeLayout(False)

    End Sub

End Class
