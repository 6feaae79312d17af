<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Convolucion
  Inherits System.Windows.Forms.Form

  'Form reemplaza a Dispose para limpiar la lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Requerido por el Diseñador de Windows Forms
  Private components As System.ComponentModel.IContainer
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents cMatrix As System.Windows.Forms.ComboBox
  Friend WithEvents opt3x3 As System.Windows.Forms.RadioButton
  Friend WithEvents opt5x5 As System.Windows.Forms.RadioButton
  Friend WithEvents opt7x7 As System.Windows.Forms.RadioButton
  Friend WithEvents opt9x9 As System.Windows.Forms.RadioButton
  Friend WithEvents grdConvolution As System.Windows.Forms.DataGrid
  Friend WithEvents cmdApply As System.Windows.Forms.Button
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents imgList As System.Windows.Forms.ImageList
  Friend WithEvents cmdPreview As System.Windows.Forms.Button
  Friend WithEvents Ayuda As System.Windows.Forms.ToolTip
  Friend WithEvents Button1 As System.Windows.Forms.Button
  'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
  'Se puede modificar usando el Diseñador de Windows Forms.  
  'No lo modifique con el editor de código.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Convolucion))
    Me.opt3x3 = New System.Windows.Forms.RadioButton
    Me.opt5x5 = New System.Windows.Forms.RadioButton
    Me.opt7x7 = New System.Windows.Forms.RadioButton
    Me.opt9x9 = New System.Windows.Forms.RadioButton
    Me.Label1 = New System.Windows.Forms.Label
    Me.grdConvolution = New System.Windows.Forms.DataGrid
    Me.Label2 = New System.Windows.Forms.Label
    Me.cMatrix = New System.Windows.Forms.ComboBox
    Me.cmdApply = New System.Windows.Forms.Button
    Me.imgList = New System.Windows.Forms.ImageList(Me.components)
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.cmdPreview = New System.Windows.Forms.Button
    Me.Ayuda = New System.Windows.Forms.ToolTip(Me.components)
    Me.Button1 = New System.Windows.Forms.Button
    CType(Me.grdConvolution, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'opt3x3
    '
    Me.opt3x3.Location = New System.Drawing.Point(60, 4)
    Me.opt3x3.Name = "opt3x3"
    Me.opt3x3.Size = New System.Drawing.Size(43, 24)
    Me.opt3x3.TabIndex = 1
    Me.opt3x3.Text = "3x3"
    '
    'opt5x5
    '
    Me.opt5x5.Location = New System.Drawing.Point(104, 4)
    Me.opt5x5.Name = "opt5x5"
    Me.opt5x5.Size = New System.Drawing.Size(43, 24)
    Me.opt5x5.TabIndex = 2
    Me.opt5x5.Text = "5x5"
    '
    'opt7x7
    '
    Me.opt7x7.Location = New System.Drawing.Point(148, 4)
    Me.opt7x7.Name = "opt7x7"
    Me.opt7x7.Size = New System.Drawing.Size(43, 24)
    Me.opt7x7.TabIndex = 3
    Me.opt7x7.Text = "7x7"
    '
    'opt9x9
    '
    Me.opt9x9.Location = New System.Drawing.Point(192, 4)
    Me.opt9x9.Name = "opt9x9"
    Me.opt9x9.Size = New System.Drawing.Size(43, 24)
    Me.opt9x9.TabIndex = 4
    Me.opt9x9.Text = "9x9"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(7, 7)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(49, 16)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "Tamaño:"
    '
    'grdConvolution
    '
    Me.grdConvolution.AllowSorting = False
    Me.grdConvolution.CaptionVisible = False
    Me.grdConvolution.ColumnHeadersVisible = False
    Me.grdConvolution.DataMember = ""
    Me.grdConvolution.HeaderForeColor = System.Drawing.SystemColors.ControlText
    Me.grdConvolution.Location = New System.Drawing.Point(5, 69)
    Me.grdConvolution.Name = "grdConvolution"
    Me.grdConvolution.ParentRowsVisible = False
    Me.grdConvolution.PreferredColumnWidth = 40
    Me.grdConvolution.RowHeadersVisible = False
    Me.grdConvolution.Size = New System.Drawing.Size(365, 175)
    Me.grdConvolution.TabIndex = 6
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(10, 30)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(33, 16)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "Filtro:"
    '
    'cMatrix
    '
    Me.cMatrix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cMatrix.Location = New System.Drawing.Point(42, 27)
    Me.cMatrix.Name = "cMatrix"
    Me.cMatrix.Size = New System.Drawing.Size(286, 21)
    Me.cMatrix.TabIndex = 8
    '
    'cmdApply
    '
    Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
    Me.cmdApply.ImageIndex = 1
    Me.cmdApply.ImageList = Me.imgList
    Me.cmdApply.Location = New System.Drawing.Point(298, 250)
    Me.cmdApply.Name = "cmdApply"
    Me.cmdApply.Size = New System.Drawing.Size(28, 28)
    Me.cmdApply.TabIndex = 18
    Me.Ayuda.SetToolTip(Me.cmdApply, "Aplicar")
    '
    'imgList
    '
    Me.imgList.ImageSize = New System.Drawing.Size(22, 22)
    Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgList.TransparentColor = System.Drawing.Color.Transparent
    '
    'cmdCancel
    '
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveBorder
    Me.cmdCancel.ImageIndex = 2
    Me.cmdCancel.ImageList = Me.imgList
    Me.cmdCancel.Location = New System.Drawing.Point(328, 250)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
    Me.cmdCancel.TabIndex = 17
    Me.Ayuda.SetToolTip(Me.cmdCancel, "Cancelar")
    '
    'cmdPreview
    '
    Me.cmdPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPreview.ForeColor = System.Drawing.SystemColors.ActiveBorder
    Me.cmdPreview.ImageIndex = 8
    Me.cmdPreview.ImageList = Me.imgList
    Me.cmdPreview.Location = New System.Drawing.Point(15, 250)
    Me.cmdPreview.Name = "cmdPreview"
    Me.cmdPreview.Size = New System.Drawing.Size(28, 28)
    Me.cmdPreview.TabIndex = 4
    Me.Ayuda.SetToolTip(Me.cmdPreview, "Previsualizar")
    '
    'Button1
    '
    Me.Button1.DialogResult = System.Windows.Forms.DialogResult.None
    Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Button1.ForeColor = System.Drawing.SystemColors.ActiveBorder
    Me.Button1.ImageIndex = 2
    Me.Button1.ImageList = Me.imgList
    Me.Button1.Location = New System.Drawing.Point(46, 250)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(28, 28)
    Me.Button1.TabIndex = 19
    Me.Ayuda.SetToolTip(Me.Button1, "Deshacer cambios")
    '
    'Convolucion
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(374, 283)
    Me.ControlBox = False
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.cMatrix)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.grdConvolution)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.opt9x9)
    Me.Controls.Add(Me.opt7x7)
    Me.Controls.Add(Me.opt5x5)
    Me.Controls.Add(Me.opt3x3)
    Me.Controls.Add(Me.cmdApply)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdPreview)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Convolucion"
    Me.Text = "Convolucion"
    CType(Me.grdConvolution, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
