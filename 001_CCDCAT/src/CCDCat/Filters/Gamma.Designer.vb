Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Gamma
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

    Friend WithEvents TGamma As System.Windows.Forms.TextBox
    Friend WithEvents BarGamma As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TGamma = New System.Windows.Forms.TextBox
        Me.BarGamma = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        CType(Me.BarGamma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TGamma
        '
        Me.TGamma.Location = New System.Drawing.Point(216, 8)
        Me.TGamma.Name = "TGamma"
        Me.TGamma.Size = New System.Drawing.Size(42, 20)
        Me.TGamma.TabIndex = 37
        '
        'BarGamma
        '
        Me.BarGamma.AutoSize = False
        Me.BarGamma.LargeChange = 10
        Me.BarGamma.Location = New System.Drawing.Point(64, 8)
        Me.BarGamma.Maximum = 500
        Me.BarGamma.Name = "BarGamma"
        Me.BarGamma.Size = New System.Drawing.Size(144, 16)
        Me.BarGamma.SmallChange = 10
        Me.BarGamma.TabIndex = 36
        Me.BarGamma.TickFrequency = 50
        Me.BarGamma.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.BarGamma.Value = 100
        Me.TGamma.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Gamma:"
        '
        'Gamma
        '
        Me.Controls.Add(Me.TGamma)
        Me.Controls.Add(Me.BarGamma)
        Me.Controls.Add(Me.Label3)
        Me.Name = "Gamma"
        Me.Size = New System.Drawing.Size(272, 48)
        CType(Me.BarGamma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
