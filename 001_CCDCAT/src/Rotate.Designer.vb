Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing

Partial Class Rotate
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NAngulo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bkColor As System.Windows.Forms.Button
    Friend WithEvents RLeft As System.Windows.Forms.RadioButton
    Friend WithEvents RRight As System.Windows.Forms.RadioButton
    Friend WithEvents cResampleMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkKeepSize As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Rotate))
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.NAngulo = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.RLeft = New System.Windows.Forms.RadioButton
        Me.RRight = New System.Windows.Forms.RadioButton
        Me.bkColor = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cResampleMethod = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkKeepSize = New System.Windows.Forms.CheckBox
        CType(Me.NAngulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgLst
        '
        Me.imgLst.ImageSize = New System.Drawing.Size(22, 22)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdApply
        '
        Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdApply.ImageIndex = 2
        Me.cmdApply.ImageList = Me.imgLst
        Me.cmdApply.Location = New System.Drawing.Point(149, 101)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(28, 28)
        Me.cmdApply.TabIndex = 18
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCancel.ImageIndex = 3
        Me.cmdCancel.ImageList = Me.imgLst
        Me.cmdCancel.Location = New System.Drawing.Point(179, 101)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
        Me.cmdCancel.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Ángulo:"
        '
        'NAngulo
        '
        Me.NAngulo.DecimalPlaces = 1
        Me.NAngulo.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NAngulo.Location = New System.Drawing.Point(55, 9)
        Me.NAngulo.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NAngulo.Name = "NAngulo"
        Me.NAngulo.Size = New System.Drawing.Size(51, 20)
        Me.NAngulo.TabIndex = 20
        Me.NAngulo.ThousandsSeparator = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(109, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 16)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "grados"
        '
        'RLeft
        '
        Me.RLeft.Location = New System.Drawing.Point(106, 35)
        Me.RLeft.Name = "RLeft"
        Me.RLeft.Size = New System.Drawing.Size(104, 20)
        Me.RLeft.TabIndex = 22
        Me.RLeft.Text = "A la izquierda"
        '
        'RRight
        '
        Me.RRight.Checked = True
        Me.RRight.Location = New System.Drawing.Point(9, 35)
        Me.RRight.Name = "RRight"
        Me.RRight.Size = New System.Drawing.Size(86, 20)
        Me.RRight.TabIndex = 23
        Me.RRight.TabStop = True
        Me.RRight.Text = "A la derecha"
        '
        'bkColor
        '
        Me.bkColor.Font = New System.Drawing.Font("Wingdings 2", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bkColor.ForeColor = System.Drawing.Color.Black
        Me.bkColor.Image = CType(resources.GetObject("bkColor.Image"), System.Drawing.Image)
        Me.bkColor.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bkColor.Location = New System.Drawing.Point(92, 106)
        Me.bkColor.Name = "bkColor"
        Me.bkColor.Size = New System.Drawing.Size(38, 23)
        Me.bkColor.TabIndex = 24
        Me.bkColor.Text = "¢"
        Me.bkColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Color del papel:"
        '
        'cResampleMethod
        '
        Me.cResampleMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cResampleMethod.Location = New System.Drawing.Point(85, 58)
        Me.cResampleMethod.Name = "cResampleMethod"
        Me.cResampleMethod.Size = New System.Drawing.Size(127, 21)
        Me.cResampleMethod.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 16)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Método:"
        '
        'chkKeepSize
        '
        Me.chkKeepSize.Location = New System.Drawing.Point(9, 81)
        Me.chkKeepSize.Name = "chkKeepSize"
        Me.chkKeepSize.Size = New System.Drawing.Size(113, 24)
        Me.chkKeepSize.TabIndex = 28
        Me.chkKeepSize.Text = "Mantener tamaño"
        '
        'Rotate
        '
        Me.AcceptButton = Me.cmdApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(221, 138)
        Me.Controls.Add(Me.chkKeepSize)
        Me.Controls.Add(Me.cResampleMethod)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RRight)
        Me.Controls.Add(Me.bkColor)
        Me.Controls.Add(Me.RLeft)
        Me.Controls.Add(Me.NAngulo)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Rotate"
        Me.Text = "Rotar"
        CType(Me.NAngulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
