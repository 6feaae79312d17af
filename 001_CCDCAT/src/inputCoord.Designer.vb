Partial Class inputCoord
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
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DCm As System.Windows.Forms.NumericUpDown
    Friend WithEvents DCs As System.Windows.Forms.NumericUpDown
    Friend WithEvents DCg As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ARm As System.Windows.Forms.NumericUpDown
    Friend WithEvents ARh As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ARs As System.Windows.Forms.NumericUpDown
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(inputCoord))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.DCm = New System.Windows.Forms.NumericUpDown
        Me.DCs = New System.Windows.Forms.NumericUpDown
        Me.DCg = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ARm = New System.Windows.Forms.NumericUpDown
        Me.ARh = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.ARs = New System.Windows.Forms.NumericUpDown
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        CType(Me.DCm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DCs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DCg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ARm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ARh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ARs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "A.R.:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 16)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Dcl.:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(82, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(8, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "º"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(182, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(8, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = """"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(132, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(6, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "'"
        '
        'DCm
        '
        Me.DCm.Location = New System.Drawing.Point(95, 27)
        Me.DCm.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.DCm.Name = "DCm"
        Me.DCm.Size = New System.Drawing.Size(36, 20)
        Me.DCm.TabIndex = 10
        '
        'DCs
        '
        Me.DCs.Location = New System.Drawing.Point(148, 27)
        Me.DCs.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.DCs.Name = "DCs"
        Me.DCs.Size = New System.Drawing.Size(36, 20)
        Me.DCs.TabIndex = 12
        '
        'DCg
        '
        Me.DCg.Location = New System.Drawing.Point(39, 28)
        Me.DCg.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.DCg.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.DCg.Name = "DCg"
        Me.DCg.Size = New System.Drawing.Size(42, 20)
        Me.DCg.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(182, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(10, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "s"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(132, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "m"
        '
        'ARm
        '
        Me.ARm.Location = New System.Drawing.Point(95, 5)
        Me.ARm.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.ARm.Name = "ARm"
        Me.ARm.Size = New System.Drawing.Size(36, 20)
        Me.ARm.TabIndex = 3
        '
        'ARh
        '
        Me.ARh.Location = New System.Drawing.Point(39, 6)
        Me.ARh.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.ARh.Name = "ARh"
        Me.ARh.Size = New System.Drawing.Size(41, 20)
        Me.ARh.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(82, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(10, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "h"
        '
        'ARs
        '
        Me.ARs.Location = New System.Drawing.Point(148, 5)
        Me.ARs.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.ARs.Name = "ARs"
        Me.ARs.Size = New System.Drawing.Size(36, 20)
        Me.ARs.TabIndex = 5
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
        Me.cmdApply.Location = New System.Drawing.Point(124, 51)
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
        Me.cmdCancel.Location = New System.Drawing.Point(154, 51)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
        Me.cmdCancel.TabIndex = 17
        '
        'inputCoord
        '
        Me.AcceptButton = Me.cmdApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(204, 86)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DCs)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.DCm)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.DCg)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ARs)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ARm)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ARh)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "inputCoord"
        Me.ShowInTaskbar = False
        Me.Text = "Coordenadas"
        CType(Me.DCm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DCs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DCg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ARm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ARh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ARs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
