Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Median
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

    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TMedianSize As System.Windows.Forms.Label
    Friend WithEvents BarMedianSize As System.Windows.Forms.TrackBar
    Friend WithEvents BarMedianPorcent As System.Windows.Forms.TrackBar
    Friend WithEvents TMedianPorcent As System.Windows.Forms.Label
    Friend WithEvents chkMedianCircularKernel As System.Windows.Forms.CheckBox
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TMedianSize = New System.Windows.Forms.Label
        Me.BarMedianSize = New System.Windows.Forms.TrackBar
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.BarMedianPorcent = New System.Windows.Forms.TrackBar
        Me.TMedianPorcent = New System.Windows.Forms.Label
        Me.chkMedianCircularKernel = New System.Windows.Forms.CheckBox
        CType(Me.BarMedianSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarMedianPorcent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TMedianSize
        '
        Me.TMedianSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TMedianSize.Location = New System.Drawing.Point(248, 5)
        Me.TMedianSize.Name = "TMedianSize"
        Me.TMedianSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TMedianSize.Size = New System.Drawing.Size(42, 20)
        Me.TMedianSize.TabIndex = 38
        Me.TMedianSize.Text = "3"
        Me.TMedianSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarMedianSize
        '
        Me.BarMedianSize.AutoSize = False
        Me.BarMedianSize.LargeChange = 1
        Me.BarMedianSize.Location = New System.Drawing.Point(80, 8)
        Me.BarMedianSize.Minimum = 1
        Me.BarMedianSize.Name = "BarMedianSize"
        Me.BarMedianSize.Size = New System.Drawing.Size(160, 16)
        Me.BarMedianSize.TabIndex = 37
        Me.BarMedianSize.Value = 3
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(37, 16)
        Me.Label18.TabIndex = 36
        Me.Label18.Text = "Radio:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "% Aplicación:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarMedianPorcent
        '
        Me.BarMedianPorcent.AutoSize = False
        Me.BarMedianPorcent.Location = New System.Drawing.Point(80, 32)
        Me.BarMedianPorcent.Maximum = 100
        Me.BarMedianPorcent.Name = "BarMedianPorcent"
        Me.BarMedianPorcent.Size = New System.Drawing.Size(160, 16)
        Me.BarMedianPorcent.TabIndex = 34
        Me.BarMedianPorcent.TickFrequency = 5
        Me.BarMedianPorcent.Value = 100
        '
        'TMedianPorcent
        '
        Me.TMedianPorcent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TMedianPorcent.Location = New System.Drawing.Point(248, 26)
        Me.TMedianPorcent.Name = "TMedianPorcent"
        Me.TMedianPorcent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TMedianPorcent.Size = New System.Drawing.Size(42, 20)
        Me.TMedianPorcent.TabIndex = 35
        Me.TMedianPorcent.Text = "100"
        Me.TMedianPorcent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkMedianCircularKernel
        '
        Me.chkMedianCircularKernel.Checked = True
        Me.chkMedianCircularKernel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMedianCircularKernel.Location = New System.Drawing.Point(184, 56)
        Me.chkMedianCircularKernel.Name = "chkMedianCircularKernel"
        Me.chkMedianCircularKernel.TabIndex = 41
        Me.chkMedianCircularKernel.Text = "Kernel circular"
        '
        'Median
        '
        Me.Controls.Add(Me.chkMedianCircularKernel)
        Me.Controls.Add(Me.TMedianSize)
        Me.Controls.Add(Me.BarMedianSize)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.BarMedianPorcent)
        Me.Controls.Add(Me.TMedianPorcent)
        Me.Name = "Median"
        Me.Size = New System.Drawing.Size(304, 88)
        CType(Me.BarMedianSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarMedianPorcent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
