Partial Class ImgMath
    Inherits System.Windows.Forms.Form

    '    Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '    Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '    NOTE: The following procedure is required by the Windows Form Designer
    '    It can be modified using the Windows Form Designer.  
    '    Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents toolTipGraph As System.Windows.Forms.ToolTip
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cOperator As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cImage As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkNewImage As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BarVigPercent As System.Windows.Forms.TrackBar
    Friend WithEvents TVigPercent As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents cmdAddMath As System.Windows.Forms.Button
    Friend WithEvents dgOp As System.Windows.Forms.DataGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ImgMath))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdAddMath = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.BarVigPercent = New System.Windows.Forms.TrackBar
        Me.TVigPercent = New System.Windows.Forms.Label
        Me.cImage = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cOperator = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.dgOp = New System.Windows.Forms.DataGrid
        Me.toolTipGraph = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkNewImage = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        CType(Me.BarVigPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgOp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.cmdAddMath)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.BarVigPercent)
        Me.Panel1.Controls.Add(Me.TVigPercent)
        Me.Panel1.Controls.Add(Me.cImage)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cOperator)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.dgOp)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(385, 295)
        Me.Panel1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button3.ImageIndex = 7
        Me.Button3.ImageList = Me.imgLst
        Me.Button3.Location = New System.Drawing.Point(349, 153)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(28, 28)
        Me.Button3.TabIndex = 52
        '
        'imgLst
        '
        Me.imgLst.ImageSize = New System.Drawing.Size(22, 22)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdAddMath
        '
        Me.cmdAddMath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddMath.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdAddMath.ImageIndex = 4
        Me.cmdAddMath.ImageList = Me.imgLst
        Me.cmdAddMath.Location = New System.Drawing.Point(317, 154)
        Me.cmdAddMath.Name = "cmdAddMath"
        Me.cmdAddMath.Size = New System.Drawing.Size(28, 28)
        Me.cmdAddMath.TabIndex = 51
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 16)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Cantidad:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarVigPercent
        '
        Me.BarVigPercent.AutoSize = False
        Me.BarVigPercent.Location = New System.Drawing.Point(67, 200)
        Me.BarVigPercent.Maximum = 100
        Me.BarVigPercent.Minimum = 1
        Me.BarVigPercent.Name = "BarVigPercent"
        Me.BarVigPercent.Size = New System.Drawing.Size(92, 16)
        Me.BarVigPercent.TabIndex = 49
        Me.BarVigPercent.TickFrequency = 10
        Me.BarVigPercent.Value = 100
        '
        'TVigPercent
        '
        Me.TVigPercent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigPercent.Location = New System.Drawing.Point(163, 200)
        Me.TVigPercent.Name = "TVigPercent"
        Me.TVigPercent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigPercent.Size = New System.Drawing.Size(42, 20)
        Me.TVigPercent.TabIndex = 50
        Me.TVigPercent.Text = "100"
        Me.TVigPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cImage
        '
        Me.cImage.Location = New System.Drawing.Point(63, 171)
        Me.cImage.Name = "cImage"
        Me.cImage.Size = New System.Drawing.Size(167, 21)
        Me.cImage.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 173)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Imagen:"
        '
        'cOperator
        '
        Me.cOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cOperator.Location = New System.Drawing.Point(62, 147)
        Me.cOperator.Name = "cOperator"
        Me.cOperator.Size = New System.Drawing.Size(167, 21)
        Me.cOperator.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 150)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Operador:"
        '
        'dgOp
        '
        Me.dgOp.DataMember = ""
        Me.dgOp.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgOp.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgOp.Location = New System.Drawing.Point(0, 0)
        Me.dgOp.Name = "dgOp"
        Me.dgOp.Size = New System.Drawing.Size(385, 140)
        Me.dgOp.TabIndex = 0
        '
        'cmdApply
        '
        Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdApply.ImageIndex = 2
        Me.cmdApply.ImageList = Me.imgLst
        Me.cmdApply.Location = New System.Drawing.Point(194, 261)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(28, 28)
        Me.cmdApply.TabIndex = 32
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCancel.ImageIndex = 3
        Me.cmdCancel.ImageList = Me.imgLst
        Me.cmdCancel.Location = New System.Drawing.Point(226, 261)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
        Me.cmdCancel.TabIndex = 31
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkNewImage)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.cmdApply)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(385, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(262, 295)
        Me.Panel2.TabIndex = 33
        '
        'chkNewImage
        '
        Me.chkNewImage.Location = New System.Drawing.Point(12, 268)
        Me.chkNewImage.Name = "chkNewImage"
        Me.chkNewImage.Size = New System.Drawing.Size(178, 19)
        Me.chkNewImage.TabIndex = 33
        Me.chkNewImage.Text = "Crear una imagen nueva"
        '
        'ImgMath
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(647, 295)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ImgMath"
        Me.Text = "ImgMath"
        Me.Panel1.ResumeLayout(False)
        CType(Me.BarVigPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgOp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
