Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GaussianBlur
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

    Friend WithEvents TBlurRadious As System.Windows.Forms.Label
    Friend WithEvents BarBlurGauss As System.Windows.Forms.TrackBar
    Friend WithEvents Label11 As System.Windows.Forms.Label

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TBlurRadious = New System.Windows.Forms.Label
        Me.BarBlurGauss = New System.Windows.Forms.TrackBar
        Me.Label11 = New System.Windows.Forms.Label
        CType(Me.BarBlurGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TBlurRadious
        '
        Me.TBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TBlurRadious.Location = New System.Drawing.Point(141, 12)
        Me.TBlurRadious.Name = "TBlurRadious"
        Me.TBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TBlurRadious.TabIndex = 14
        Me.TBlurRadious.Text = "3"
        Me.TBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarBlurGauss
        '
        Me.BarBlurGauss.AutoSize = False
        Me.BarBlurGauss.LargeChange = 10
        Me.BarBlurGauss.Location = New System.Drawing.Point(47, 14)
        Me.BarBlurGauss.Maximum = 200
        Me.BarBlurGauss.Minimum = 2
        Me.BarBlurGauss.Name = "BarBlurGauss"
        Me.BarBlurGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarBlurGauss.TabIndex = 13
        Me.BarBlurGauss.TickFrequency = 20
        Me.BarBlurGauss.Value = 30
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(37, 16)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Radio:"
        '
        'GaussianBlur
        '
        Me.Controls.Add(Me.TBlurRadious)
        Me.Controls.Add(Me.BarBlurGauss)
        Me.Controls.Add(Me.Label11)
        Me.Name = "GaussianBlur"
        Me.Size = New System.Drawing.Size(195, 44)
        CType(Me.BarBlurGauss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
