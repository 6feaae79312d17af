Partial Class Resize
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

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
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lWidth As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Resize))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lWidth = New System.Windows.Forms.Label
        Me.TWidth = New System.Windows.Forms.NumericUpDown
        Me.PorcentW = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PorcentH = New System.Windows.Forms.NumericUpDown
        Me.THeight = New System.Windows.Forms.NumericUpDown
        Me.lHeight = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.chkProp = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cResampleMethod = New System.Windows.Forms.ComboBox
        CType(Me.TWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PorcentW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PorcentH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.THeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ancho:"
        '
        'lWidth
        '
        Me.lWidth.AutoSize = True
        Me.lWidth.Location = New System.Drawing.Point(50, 8)
        Me.lWidth.Name = "lWidth"
        Me.lWidth.Size = New System.Drawing.Size(23, 16)
        Me.lWidth.TabIndex = 1
        Me.lWidth.Text = "999"
        '
        'TWidth
        '
        Me.TWidth.Location = New System.Drawing.Point(84, 6)
        Me.TWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.TWidth.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TWidth.Name = "TWidth"
        Me.TWidth.Size = New System.Drawing.Size(61, 20)
        Me.TWidth.TabIndex = 2
        Me.TWidth.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'PorcentW
        '
        Me.PorcentW.Location = New System.Drawing.Point(149, 6)
        Me.PorcentW.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.PorcentW.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PorcentW.Name = "PorcentW"
        Me.PorcentW.Size = New System.Drawing.Size(60, 20)
        Me.PorcentW.TabIndex = 3
        Me.PorcentW.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(211, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "%"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(211, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "%"
        '
        'PorcentH
        '
        Me.PorcentH.Location = New System.Drawing.Point(149, 28)
        Me.PorcentH.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.PorcentH.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PorcentH.Name = "PorcentH"
        Me.PorcentH.Size = New System.Drawing.Size(60, 20)
        Me.PorcentH.TabIndex = 8
        Me.PorcentH.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'THeight
        '
        Me.THeight.Location = New System.Drawing.Point(84, 28)
        Me.THeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.THeight.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.THeight.Name = "THeight"
        Me.THeight.Size = New System.Drawing.Size(61, 20)
        Me.THeight.TabIndex = 7
        Me.THeight.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lHeight
        '
        Me.lHeight.AutoSize = True
        Me.lHeight.Location = New System.Drawing.Point(50, 30)
        Me.lHeight.Name = "lHeight"
        Me.lHeight.Size = New System.Drawing.Size(23, 16)
        Me.lHeight.TabIndex = 6
        Me.lHeight.Text = "999"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Alto:"
        '
        'imgLst
        '
        Me.imgLst.ImageSize = New System.Drawing.Size(22, 22)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCancel.ImageIndex = 3
        Me.cmdCancel.ImageList = Me.imgLst
        Me.cmdCancel.Location = New System.Drawing.Point(180, 78)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
        Me.cmdCancel.TabIndex = 17
        '
        'cmdApply
        '
        Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdApply.ImageIndex = 2
        Me.cmdApply.ImageList = Me.imgLst
        Me.cmdApply.Location = New System.Drawing.Point(150, 78)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(28, 28)
        Me.cmdApply.TabIndex = 18
        '
        'chkProp
        '
        Me.chkProp.Checked = True
        Me.chkProp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProp.Location = New System.Drawing.Point(10, 80)
        Me.chkProp.Name = "chkProp"
        Me.chkProp.Size = New System.Drawing.Size(130, 24)
        Me.chkProp.TabIndex = 19
        Me.chkProp.Text = "Mantener proporción"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 16)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Método:"
        '
        'cResampleMethod
        '
        Me.cResampleMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cResampleMethod.Location = New System.Drawing.Point(83, 50)
        Me.cResampleMethod.Name = "cResampleMethod"
        Me.cResampleMethod.Size = New System.Drawing.Size(127, 21)
        Me.cResampleMethod.TabIndex = 21
        '
        'Resize
        '
        Me.AcceptButton = Me.cmdApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(233, 114)
        Me.Controls.Add(Me.cResampleMethod)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkProp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PorcentH)
        Me.Controls.Add(Me.THeight)
        Me.Controls.Add(Me.lHeight)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PorcentW)
        Me.Controls.Add(Me.TWidth)
        Me.Controls.Add(Me.lWidth)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Resize"
        Me.Text = "Tamaño"
        CType(Me.TWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PorcentW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PorcentH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.THeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
    Friend WithEvents TWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents PorcentW As System.Windows.Forms.NumericUpDown
    Friend WithEvents PorcentH As System.Windows.Forms.NumericUpDown
    Friend WithEvents THeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lHeight As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents chkProp As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cResampleMethod As System.Windows.Forms.ComboBox
End Class
