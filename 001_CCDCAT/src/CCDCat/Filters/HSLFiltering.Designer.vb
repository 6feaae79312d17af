Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HSLFiltering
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

    Friend WithEvents TContrast As System.Windows.Forms.TextBox
    Friend WithEvents TSaturation As System.Windows.Forms.TextBox
    Friend WithEvents TBrightness As System.Windows.Forms.TextBox
    Friend WithEvents BarSaturation As System.Windows.Forms.TrackBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BarContrast As System.Windows.Forms.TrackBar
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents BarBrightness As System.Windows.Forms.TrackBar
    Friend WithEvents Label14 As System.Windows.Forms.Label
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TContrast = New System.Windows.Forms.TextBox()
        Me.TSaturation = New System.Windows.Forms.TextBox()
        Me.TBrightness = New System.Windows.Forms.TextBox()
        Me.BarSaturation = New System.Windows.Forms.TrackBar()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.BarContrast = New System.Windows.Forms.TrackBar()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.BarBrightness = New System.Windows.Forms.TrackBar()
        Me.Label14 = New System.Windows.Forms.Label()
        CType(Me.BarSaturation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarBrightness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TContrast
        '
        Me.TContrast.Location = New System.Drawing.Point(200, 34)
        Me.TContrast.Name = "TContrast"
        Me.TContrast.Size = New System.Drawing.Size(27, 20)
        Me.TContrast.TabIndex = 42
        Me.TContrast.Text = "0"
        '
        'TSaturation
        '
        Me.TSaturation.Location = New System.Drawing.Point(200, 55)
        Me.TSaturation.Name = "TSaturation"
        Me.TSaturation.Size = New System.Drawing.Size(27, 20)
        Me.TSaturation.TabIndex = 41
        Me.TSaturation.Text = "0"
        '
        'TBrightness
        '
        Me.TBrightness.Location = New System.Drawing.Point(200, 12)
        Me.TBrightness.Name = "TBrightness"
        Me.TBrightness.Size = New System.Drawing.Size(27, 20)
        Me.TBrightness.TabIndex = 40
        Me.TBrightness.Text = "0"
        '
        'BarSaturation
        '
        Me.BarSaturation.AutoSize = False
        Me.BarSaturation.LargeChange = 1
        Me.BarSaturation.Location = New System.Drawing.Point(71, 56)
        Me.BarSaturation.Maximum = 1000
        Me.BarSaturation.Minimum = -1000
        Me.BarSaturation.Name = "BarSaturation"
        Me.BarSaturation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BarSaturation.Size = New System.Drawing.Size(126, 16)
        Me.BarSaturation.TabIndex = 39
        Me.BarSaturation.TickFrequency = 200
        Me.BarSaturation.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 57)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(62, 16)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Saturación:"
        '
        'BarContrast
        '
        Me.BarContrast.AutoSize = False
        Me.BarContrast.LargeChange = 10
        Me.BarContrast.Location = New System.Drawing.Point(71, 35)
        Me.BarContrast.Maximum = 1000
        Me.BarContrast.Minimum = -1000
        Me.BarContrast.Name = "BarContrast"
        Me.BarContrast.Size = New System.Drawing.Size(126, 16)
        Me.BarContrast.TabIndex = 37
        Me.BarContrast.TickFrequency = 200
        Me.BarContrast.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 36)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Contraste:"
        '
        'BarBrightness
        '
        Me.BarBrightness.AutoSize = False
        Me.BarBrightness.LargeChange = 100
        Me.BarBrightness.Location = New System.Drawing.Point(71, 14)
        Me.BarBrightness.Maximum = 1000
        Me.BarBrightness.Minimum = -1000
        Me.BarBrightness.Name = "BarBrightness"
        Me.BarBrightness.Size = New System.Drawing.Size(126, 16)
        Me.BarBrightness.SmallChange = 100
        Me.BarBrightness.TabIndex = 35
        Me.BarBrightness.TickFrequency = 200
        Me.BarBrightness.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 16)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Brillo:"
        '
        'HSLFiltering
        '
        Me.Controls.Add(Me.TContrast)
        Me.Controls.Add(Me.TSaturation)
        Me.Controls.Add(Me.TBrightness)
        Me.Controls.Add(Me.BarSaturation)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.BarContrast)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.BarBrightness)
        Me.Controls.Add(Me.Label14)
        Me.Name = "HSLFiltering"
        Me.Size = New System.Drawing.Size(230, 83)
        CType(Me.BarSaturation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarContrast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarBrightness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
