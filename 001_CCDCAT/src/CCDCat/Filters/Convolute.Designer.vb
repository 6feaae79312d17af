Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Convolute
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents opt3x3 As System.Windows.Forms.RadioButton
    Friend WithEvents opt5x5 As System.Windows.Forms.RadioButton
    Friend WithEvents opt7x7 As System.Windows.Forms.RadioButton
    Friend WithEvents opt9x9 As System.Windows.Forms.RadioButton
    Friend WithEvents chkCircularWindow As System.Windows.Forms.CheckBox
    Friend WithEvents grdKernel As System.Windows.Forms.DataGridView

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label
        Me.opt3x3 = New System.Windows.Forms.RadioButton
        Me.opt5x5 = New System.Windows.Forms.RadioButton
        Me.opt7x7 = New System.Windows.Forms.RadioButton
        Me.opt9x9 = New System.Windows.Forms.RadioButton
        Me.chkCircularWindow = New System.Windows.Forms.CheckBox
        Me.grdKernel = New System.Windows.Forms.DataGridView
        CType(Me.grdKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Tamaño:"
        '
        'opt3x3
        '
        Me.opt3x3.Checked = True
        Me.opt3x3.Location = New System.Drawing.Point(64, 4)
        Me.opt3x3.Name = "opt3x3"
        Me.opt3x3.Size = New System.Drawing.Size(48, 24)
        Me.opt3x3.TabIndex = 1
        Me.opt3x3.TabStop = True
        Me.opt3x3.Text = "3x3"
        '
        'opt5x5
        '
        Me.opt5x5.Location = New System.Drawing.Point(112, 4)
        Me.opt5x5.Name = "opt5x5"
        Me.opt5x5.Size = New System.Drawing.Size(48, 24)
        Me.opt5x5.TabIndex = 2
        Me.opt5x5.Text = "5x5"
        '
        'opt7x7
        '
        Me.opt7x7.Location = New System.Drawing.Point(160, 4)
        Me.opt7x7.Name = "opt7x7"
        Me.opt7x7.Size = New System.Drawing.Size(48, 24)
        Me.opt7x7.TabIndex = 3
        Me.opt7x7.Text = "7x7"
        '
        'opt9x9
        '
        Me.opt9x9.Location = New System.Drawing.Point(208, 4)
        Me.opt9x9.Name = "opt9x9"
        Me.opt9x9.Size = New System.Drawing.Size(48, 24)
        Me.opt9x9.TabIndex = 4
        Me.opt9x9.Text = "9x9"
        '
        'chkCircularWindow
        '
        Me.chkCircularWindow.Location = New System.Drawing.Point(264, 4)
        Me.chkCircularWindow.Name = "chkCircularWindow"
        Me.chkCircularWindow.Size = New System.Drawing.Size(108, 24)
        Me.chkCircularWindow.TabIndex = 5
        Me.chkCircularWindow.Text = "Kernel circular"
        '
        'grdKernel
        '
        Me.grdKernel.AllowUserToAddRows = False
        Me.grdKernel.AllowUserToDeleteRows = False
        Me.grdKernel.AllowUserToResizeColumns = False
        Me.grdKernel.AllowUserToResizeRows = False
        Me.grdKernel.BackgroundColor = System.Drawing.SystemColors.Control
        Me.grdKernel.ColumnHeadersVisible = False
        Me.grdKernel.Location = New System.Drawing.Point(8, 34)
        Me.grdKernel.MultiSelect = False
        Me.grdKernel.Name = "grdKernel"
        Me.grdKernel.RowHeadersVisible = False
        Me.grdKernel.RowTemplate.Height = 20
        Me.grdKernel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdKernel.Size = New System.Drawing.Size(364, 184)
        Me.grdKernel.TabIndex = 6
        '
        'Convolute
        '
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.opt3x3)
        Me.Controls.Add(Me.opt5x5)
        Me.Controls.Add(Me.opt7x7)
        Me.Controls.Add(Me.opt9x9)
        Me.Controls.Add(Me.chkCircularWindow)
        Me.Controls.Add(Me.grdKernel)
        Me.Name = "Convolute"
        Me.Size = New System.Drawing.Size(380, 226)
        CType(Me.grdKernel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
