Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorBalance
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

    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TGreenBalance As System.Windows.Forms.TextBox
    Friend WithEvents TBlueBalance As System.Windows.Forms.TextBox
    Friend WithEvents TRedBalance As System.Windows.Forms.TextBox
    Friend WithEvents BarBlueBalance As System.Windows.Forms.TrackBar
    Friend WithEvents BarGreenBalance As System.Windows.Forms.TrackBar
    Friend WithEvents BarRedBalance As System.Windows.Forms.TrackBar
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TGreenBalance = New System.Windows.Forms.TextBox
        Me.TBlueBalance = New System.Windows.Forms.TextBox
        Me.TRedBalance = New System.Windows.Forms.TextBox
        Me.BarBlueBalance = New System.Windows.Forms.TrackBar
        Me.Label12 = New System.Windows.Forms.Label
        Me.BarGreenBalance = New System.Windows.Forms.TrackBar
        Me.Label13 = New System.Windows.Forms.Label
        Me.BarRedBalance = New System.Windows.Forms.TrackBar
        Me.Label14 = New System.Windows.Forms.Label
        CType(Me.BarBlueBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarGreenBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarRedBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TGreenBalance
        '
        Me.TGreenBalance.Location = New System.Drawing.Point(199, 25)
        Me.TGreenBalance.Name = "TGreenBalance"
        Me.TGreenBalance.Size = New System.Drawing.Size(27, 20)
        Me.TGreenBalance.TabIndex = 51
        Me.TGreenBalance.Text = "0"
        '
        'TBlueBalance
        '
        Me.TBlueBalance.Location = New System.Drawing.Point(199, 46)
        Me.TBlueBalance.Name = "TBlueBalance"
        Me.TBlueBalance.Size = New System.Drawing.Size(27, 20)
        Me.TBlueBalance.TabIndex = 50
        Me.TBlueBalance.Text = "0"
        '
        'TRedBalance
        '
        Me.TRedBalance.Location = New System.Drawing.Point(199, 3)
        Me.TRedBalance.Name = "TRedBalance"
        Me.TRedBalance.Size = New System.Drawing.Size(27, 20)
        Me.TRedBalance.TabIndex = 49
        Me.TRedBalance.Text = "0"
        '
        'BarBlueBalance
        '
        Me.BarBlueBalance.AutoSize = False
        Me.BarBlueBalance.LargeChange = 1
        Me.BarBlueBalance.Location = New System.Drawing.Point(70, 47)
        Me.BarBlueBalance.Maximum = 1000
        Me.BarBlueBalance.Minimum = -1000
        Me.BarBlueBalance.Name = "BlueBalance"
        Me.BarBlueBalance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BarBlueBalance.Size = New System.Drawing.Size(126, 16)
        Me.BarBlueBalance.TabIndex = 48
        Me.BarBlueBalance.TickFrequency = 200
        Me.BarBlueBalance.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 16)
        Me.Label12.TabIndex = 47
        Me.Label12.Text = "Azul:"
        '
        'BarGreenBalance
        '
        Me.BarGreenBalance.AutoSize = False
        Me.BarGreenBalance.LargeChange = 10
        Me.BarGreenBalance.Location = New System.Drawing.Point(70, 26)
        Me.BarGreenBalance.Maximum = 1000
        Me.BarGreenBalance.Minimum = -1000
        Me.BarGreenBalance.Name = "GreenBalance"
        Me.BarGreenBalance.Size = New System.Drawing.Size(126, 16)
        Me.BarGreenBalance.TabIndex = 46
        Me.BarGreenBalance.TickFrequency = 200
        Me.BarGreenBalance.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 16)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "Verde:"
        '
        'BarRedBalance
        '
        Me.BarRedBalance.AutoSize = False
        Me.BarRedBalance.LargeChange = 100
        Me.BarRedBalance.Location = New System.Drawing.Point(70, 5)
        Me.BarRedBalance.Maximum = 1000
        Me.BarRedBalance.Minimum = -1000
        Me.BarRedBalance.Name = "RedBalance"
        Me.BarRedBalance.Size = New System.Drawing.Size(126, 16)
        Me.BarRedBalance.SmallChange = 100
        Me.BarRedBalance.TabIndex = 44
        Me.BarRedBalance.TickFrequency = 200
        Me.BarRedBalance.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 16)
        Me.Label14.TabIndex = 43
        Me.Label14.Text = "Rojo:"
        '
        'ColorBalance
        '
        Me.Controls.Add(Me.TGreenBalance)
        Me.Controls.Add(Me.TBlueBalance)
        Me.Controls.Add(Me.TRedBalance)
        Me.Controls.Add(Me.BarBlueBalance)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.BarGreenBalance)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.BarRedBalance)
        Me.Controls.Add(Me.Label14)
        Me.Name = "ColorBalance"
        Me.Size = New System.Drawing.Size(296, 121)
        CType(Me.BarBlueBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarGreenBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarRedBalance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
