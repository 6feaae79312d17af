Partial Class Filtros
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    Friend WithEvents fltPreview As Preview
    Friend WithEvents treeFilter As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnContainer As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmdExpand As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents chkNewImage As System.Windows.Forms.CheckBox
    Friend WithEvents chkHold As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents toolTipGraph As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Filtros))
        Me.treeFilter = New System.Windows.Forms.TreeView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnContainer = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmdExpand = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.imgLst = New System.Windows.Forms.ImageList(components)
        Me.chkNewImage = New System.Windows.Forms.CheckBox()
        Me.chkHold = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.toolTipGraph = New System.Windows.Forms.ToolTip(components)
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'treeFilter
        '
        Me.treeFilter.Dock = System.Windows.Forms.DockStyle.Left
        Me.treeFilter.ImageIndex = -1
        Me.treeFilter.Location = New System.Drawing.Point(0, 0)
        Me.treeFilter.Name = "treeFilter"
        Me.treeFilter.SelectedImageIndex = -1
        Me.treeFilter.Size = New System.Drawing.Size(144, 336)
        Me.treeFilter.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnContainer)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(144, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 336)
        Me.Panel1.TabIndex = 1
        '
        'pnContainer
        '
        Me.pnContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnContainer.Location = New System.Drawing.Point(0, 32)
        Me.pnContainer.Name = "pnContainer"
        Me.pnContainer.Size = New System.Drawing.Size(360, 304)
        Me.pnContainer.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmdExpand)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(360, 32)
        Me.Panel3.TabIndex = 1
        '
        'cmdExpand
        '
        Me.cmdExpand.Location = New System.Drawing.Point(16, 8)
        Me.cmdExpand.Name = "cmdExpand"
        Me.cmdExpand.Size = New System.Drawing.Size(32, 16)
        Me.cmdExpand.TabIndex = 0
        Me.cmdExpand.Text = "<<"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdApply)
        Me.Panel2.Controls.Add(Me.chkNewImage)
        Me.Panel2.Controls.Add(Me.chkHold)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(504, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(258, 336)
        Me.Panel2.TabIndex = 2
        '
        'cmdApply
        '
        Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdApply.ImageIndex = 2
        Me.cmdApply.ImageList = Me.imgLst
        Me.cmdApply.Location = New System.Drawing.Point(176, 264)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(28, 28)
        Me.cmdApply.TabIndex = 30
        '
        'imgLst
        '
        Me.imgLst.ImageSize = New System.Drawing.Size(22, 22)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
        '
        'chkNewImage
        '
        Me.chkNewImage.Location = New System.Drawing.Point(8, 280)
        Me.chkNewImage.Name = "chkNewImage"
        Me.chkNewImage.Size = New System.Drawing.Size(178, 19)
        Me.chkNewImage.TabIndex = 32
        Me.chkNewImage.Text = "Crear una imagen nueva"
        '
        'chkHold
        '
        Me.chkHold.Location = New System.Drawing.Point(8, 264)
        Me.chkHold.Name = "chkHold"
        Me.chkHold.Size = New System.Drawing.Size(178, 19)
        Me.chkHold.TabIndex = 31
        Me.chkHold.Text = "Mantener valores de filtros"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCancel.ImageIndex = 3
        Me.cmdCancel.ImageList = Me.imgLst
        Me.cmdCancel.Location = New System.Drawing.Point(208, 264)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
        Me.cmdCancel.TabIndex = 29
        '
        'Filtros
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(762, 336)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.treeFilter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Filtros"
        Me.Text = "Filtros"
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
