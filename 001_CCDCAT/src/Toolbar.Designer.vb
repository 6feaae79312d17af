Partial Class Toolbar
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
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdRegiStack As System.Windows.Forms.Button
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdFlipVertical As System.Windows.Forms.Button
    Friend WithEvents cmdFlipHorizontal As System.Windows.Forms.Button
    Friend WithEvents cmdRot90Left As System.Windows.Forms.Button
    Friend WithEvents cmdRot90Right As System.Windows.Forms.Button
    Friend WithEvents cmdCustomRot As System.Windows.Forms.Button
    Friend WithEvents cmdRot180 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdCrop As System.Windows.Forms.Button
    Friend WithEvents cmdResize As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents cmd As System.Windows.Forms.Button
    Friend WithEvents cmdDDP As System.Windows.Forms.Button
    Friend WithEvents cmdBinning As System.Windows.Forms.Button
    Friend WithEvents cmdHistoStretch As System.Windows.Forms.Button
    Friend WithEvents cmdInvert As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Toolbar))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdRegiStack = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdFlipVertical = New System.Windows.Forms.Button
        Me.cmdFlipHorizontal = New System.Windows.Forms.Button
        Me.cmdRot90Left = New System.Windows.Forms.Button
        Me.cmdRot90Right = New System.Windows.Forms.Button
        Me.cmdCustomRot = New System.Windows.Forms.Button
        Me.cmdRot180 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCrop = New System.Windows.Forms.Button
        Me.cmdResize = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.cmd = New System.Windows.Forms.Button
        Me.cmdDDP = New System.Windows.Forms.Button
        Me.cmdHistoStretch = New System.Windows.Forms.Button
        Me.cmdInvert = New System.Windows.Forms.Button
        Me.cmdBinning = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdRegiStack
        '
        Me.cmdRegiStack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdRegiStack.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRegiStack.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdRegiStack.ImageIndex = 0
        Me.cmdRegiStack.ImageList = Me.ImageList1
        Me.cmdRegiStack.Location = New System.Drawing.Point(29, 0)
        Me.cmdRegiStack.Name = "cmdRegiStack"
        Me.cmdRegiStack.Size = New System.Drawing.Size(28, 28)
        Me.cmdRegiStack.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.cmdRegiStack, "Calibrar")
        '
        'cmdOpen
        '
        Me.cmdOpen.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdOpen.ImageIndex = 1
        Me.cmdOpen.ImageList = Me.ImageList1
        Me.cmdOpen.Location = New System.Drawing.Point(0, 0)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(28, 28)
        Me.cmdOpen.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.cmdOpen, "Abrir")
        '
        'cmdCopy
        '
        Me.cmdCopy.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCopy.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCopy.ImageIndex = 3
        Me.cmdCopy.ImageList = Me.ImageList1
        Me.cmdCopy.Location = New System.Drawing.Point(29, 29)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(28, 28)
        Me.cmdCopy.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.cmdCopy, "Copiar")
        '
        'cmdSave
        '
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSave.ImageIndex = 4
        Me.cmdSave.ImageList = Me.ImageList1
        Me.cmdSave.Location = New System.Drawing.Point(0, 29)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(28, 28)
        Me.cmdSave.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Guardar")
        '
        'cmdFlipVertical
        '
        Me.cmdFlipVertical.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdFlipVertical.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFlipVertical.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdFlipVertical.ImageIndex = 7
        Me.cmdFlipVertical.ImageList = Me.ImageList1
        Me.cmdFlipVertical.Location = New System.Drawing.Point(29, 58)
        Me.cmdFlipVertical.Name = "cmdFlipVertical"
        Me.cmdFlipVertical.Size = New System.Drawing.Size(28, 28)
        Me.cmdFlipVertical.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.cmdFlipVertical, "Reflejo Vertical")
        '
        'cmdFlipHorizontal
        '
        Me.cmdFlipHorizontal.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFlipHorizontal.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdFlipHorizontal.ImageIndex = 6
        Me.cmdFlipHorizontal.ImageList = Me.ImageList1
        Me.cmdFlipHorizontal.Location = New System.Drawing.Point(0, 58)
        Me.cmdFlipHorizontal.Name = "cmdFlipHorizontal"
        Me.cmdFlipHorizontal.Size = New System.Drawing.Size(28, 28)
        Me.cmdFlipHorizontal.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.cmdFlipHorizontal, "Reflejo Horizontal")
        '
        'cmdRot90Left
        '
        Me.cmdRot90Left.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdRot90Left.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRot90Left.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdRot90Left.ImageIndex = 9
        Me.cmdRot90Left.ImageList = Me.ImageList1
        Me.cmdRot90Left.Location = New System.Drawing.Point(29, 87)
        Me.cmdRot90Left.Name = "cmdRot90Left"
        Me.cmdRot90Left.Size = New System.Drawing.Size(28, 28)
        Me.cmdRot90Left.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.cmdRot90Left, "Girar 90º a la izquierda")
        '
        'cmdRot90Right
        '
        Me.cmdRot90Right.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRot90Right.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdRot90Right.ImageIndex = 8
        Me.cmdRot90Right.ImageList = Me.ImageList1
        Me.cmdRot90Right.Location = New System.Drawing.Point(0, 87)
        Me.cmdRot90Right.Name = "cmdRot90Right"
        Me.cmdRot90Right.Size = New System.Drawing.Size(28, 28)
        Me.cmdRot90Right.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.cmdRot90Right, "Girar 90º a la derecha")
        '
        'cmdCustomRot
        '
        Me.cmdCustomRot.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCustomRot.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCustomRot.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCustomRot.ImageIndex = 13
        Me.cmdCustomRot.ImageList = Me.ImageList1
        Me.cmdCustomRot.Location = New System.Drawing.Point(29, 116)
        Me.cmdCustomRot.Name = "cmdCustomRot"
        Me.cmdCustomRot.Size = New System.Drawing.Size(28, 28)
        Me.cmdCustomRot.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.cmdCustomRot, "Girar personalizado")
        '
        'cmdRot180
        '
        Me.cmdRot180.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRot180.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdRot180.ImageIndex = 11
        Me.cmdRot180.ImageList = Me.ImageList1
        Me.cmdRot180.Location = New System.Drawing.Point(0, 116)
        Me.cmdRot180.Name = "cmdRot180"
        Me.cmdRot180.Size = New System.Drawing.Size(28, 28)
        Me.cmdRot180.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.cmdRot180, "Girar de 180º")
        '
        'cmdCrop
        '
        Me.cmdCrop.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCrop.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCrop.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCrop.ImageIndex = 14
        Me.cmdCrop.ImageList = Me.ImageList1
        Me.cmdCrop.Location = New System.Drawing.Point(29, 145)
        Me.cmdCrop.Name = "cmdCrop"
        Me.cmdCrop.Size = New System.Drawing.Size(28, 28)
        Me.cmdCrop.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.cmdCrop, "Recortar")
        '
        'cmdResize
        '
        Me.cmdResize.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdResize.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdResize.ImageIndex = 12
        Me.cmdResize.ImageList = Me.ImageList1
        Me.cmdResize.Location = New System.Drawing.Point(0, 145)
        Me.cmdResize.Name = "cmdResize"
        Me.cmdResize.Size = New System.Drawing.Size(28, 28)
        Me.cmdResize.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.cmdResize, "Nuevo tamaño")
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button1.ImageList = Me.ImageList1
        Me.Button1.Location = New System.Drawing.Point(29, 274)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(28, 28)
        Me.Button1.TabIndex = 54
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button2.ImageList = Me.ImageList1
        Me.Button2.Location = New System.Drawing.Point(0, 274)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(28, 28)
        Me.Button2.TabIndex = 55
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button3.ImageList = Me.ImageList1
        Me.Button3.Location = New System.Drawing.Point(29, 245)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(28, 28)
        Me.Button3.TabIndex = 52
        '
        'cmd
        '
        Me.cmd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmd.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmd.ImageList = Me.ImageList1
        Me.cmd.Location = New System.Drawing.Point(0, 245)
        Me.cmd.Name = "cmd"
        Me.cmd.Size = New System.Drawing.Size(28, 28)
        Me.cmd.TabIndex = 53
        '
        'cmdDDP
        '
        Me.cmdDDP.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdDDP.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDDP.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdDDP.ImageIndex = 26
        Me.cmdDDP.ImageList = Me.ImageList1
        Me.cmdDDP.Location = New System.Drawing.Point(29, 216)
        Me.cmdDDP.Name = "cmdDDP"
        Me.cmdDDP.Size = New System.Drawing.Size(28, 28)
        Me.cmdDDP.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.cmdDDP, "Revelado Digital")
        '
        'cmdHistoStretch
        '
        Me.cmdHistoStretch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdHistoStretch.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdHistoStretch.ImageIndex = 25
        Me.cmdHistoStretch.ImageList = Me.ImageList1
        Me.cmdHistoStretch.Location = New System.Drawing.Point(0, 216)
        Me.cmdHistoStretch.Name = "cmdHistoStretch"
        Me.cmdHistoStretch.Size = New System.Drawing.Size(28, 28)
        Me.cmdHistoStretch.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.cmdHistoStretch, "Ajustar Histograma")
        '
        'cmdInvert
        '
        Me.cmdInvert.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdInvert.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdInvert.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdInvert.ImageIndex = 2
        Me.cmdInvert.ImageList = Me.ImageList1
        Me.cmdInvert.Location = New System.Drawing.Point(29, 187)
        Me.cmdInvert.Name = "cmdInvert"
        Me.cmdInvert.Size = New System.Drawing.Size(28, 28)
        Me.cmdInvert.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.cmdInvert, "Invertir")
        '
        'cmdBinning
        '
        Me.cmdBinning.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBinning.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdBinning.ImageIndex = 24
        Me.cmdBinning.ImageList = Me.ImageList1
        Me.cmdBinning.Location = New System.Drawing.Point(0, 187)
        Me.cmdBinning.Name = "cmdBinning"
        Me.cmdBinning.Size = New System.Drawing.Size(28, 28)
        Me.cmdBinning.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.cmdBinning, "Binning")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(0, 176)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(57, 7)
        Me.Panel1.TabIndex = 48
        '
        'Toolbar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(58, 327)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdBinning)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.cmd)
        Me.Controls.Add(Me.cmdDDP)
        Me.Controls.Add(Me.cmdHistoStretch)
        Me.Controls.Add(Me.cmdInvert)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdCrop)
        Me.Controls.Add(Me.cmdResize)
        Me.Controls.Add(Me.cmdCustomRot)
        Me.Controls.Add(Me.cmdRot180)
        Me.Controls.Add(Me.cmdRot90Left)
        Me.Controls.Add(Me.cmdRot90Right)
        Me.Controls.Add(Me.cmdFlipVertical)
        Me.Controls.Add(Me.cmdFlipHorizontal)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdRegiStack)
        Me.Controls.Add(Me.cmdOpen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Toolbar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Toolbar"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
