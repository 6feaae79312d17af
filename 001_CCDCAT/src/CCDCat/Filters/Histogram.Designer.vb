Namespace CCDCat.Filters
Partial Class Histogram
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents imgCurve As System.Windows.Forms.PictureBox
    Friend WithEvents HistControl As CCDCatImgLib.UserControls.SliderEx
    Friend WithEvents optRGB As System.Windows.Forms.RadioButton
    Friend WithEvents optR As System.Windows.Forms.RadioButton
    Friend WithEvents optG As System.Windows.Forms.RadioButton
    Friend WithEvents optB As System.Windows.Forms.RadioButton
    Friend WithEvents cmdReset As System.Windows.Forms.Button

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdAutoStretch As System.Windows.Forms.Button

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.imgCurve = New System.Windows.Forms.PictureBox
        Me.HistControl = New CCDCatImgLib.UserControls.SliderEx
        Me.optRGB = New System.Windows.Forms.RadioButton
        Me.optR = New System.Windows.Forms.RadioButton
        Me.optG = New System.Windows.Forms.RadioButton
        Me.optB = New System.Windows.Forms.RadioButton
        Me.cmdReset = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdAutoStretch = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'imgCurve
        '
        Me.imgCurve.BackColor = System.Drawing.Color.Black
        Me.imgCurve.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.imgCurve.Location = New System.Drawing.Point(4, 0)
        Me.imgCurve.Name = "imgCurve"
        Me.imgCurve.Size = New System.Drawing.Size(256, 256)
        Me.imgCurve.TabIndex = 1
        Me.imgCurve.TabStop = False
        '
        'HistControl
        '
        Me.HistControl.Color2 = System.Drawing.Color.White
        Me.HistControl.Location = New System.Drawing.Point(0, 256)
        Me.HistControl.Max = 255
        Me.HistControl.Mid = 128
        Me.HistControl.Min = 0
        Me.HistControl.Name = "HistControl"
        Me.HistControl.Size = New System.Drawing.Size(264, 24)
        Me.HistControl.TabIndex = 4
        '
        'optRGB
        '
        Me.optRGB.Appearance = System.Windows.Forms.Appearance.Button
        Me.optRGB.Checked = True
        Me.optRGB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optRGB.Location = New System.Drawing.Point(8, 280)
        Me.optRGB.Name = "optRGB"
        Me.optRGB.Size = New System.Drawing.Size(40, 24)
        Me.optRGB.TabIndex = 5
        Me.optRGB.TabStop = True
        Me.optRGB.Text = "RGB"
        '
        'optR
        '
        Me.optR.Appearance = System.Windows.Forms.Appearance.Button
        Me.optR.BackColor = System.Drawing.SystemColors.Control
        Me.optR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optR.Location = New System.Drawing.Point(48, 280)
        Me.optR.Name = "optR"
        Me.optR.Size = New System.Drawing.Size(24, 24)
        Me.optR.TabIndex = 6
        Me.optR.TabStop = True
        Me.optR.Text = "R"
        '
        'optG
        '
        Me.optG.Appearance = System.Windows.Forms.Appearance.Button
        Me.optG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optG.Location = New System.Drawing.Point(72, 280)
        Me.optG.Name = "optG"
        Me.optG.Size = New System.Drawing.Size(24, 24)
        Me.optG.TabIndex = 7
        Me.optG.TabStop = True
        Me.optG.Text = "G"
        '
        'optB
        '
        Me.optB.Appearance = System.Windows.Forms.Appearance.Button
        Me.optB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optB.Location = New System.Drawing.Point(96, 280)
        Me.optB.Name = "optB"
        Me.optB.Size = New System.Drawing.Size(24, 24)
        Me.optB.TabIndex = 8
        Me.optB.TabStop = True
        Me.optB.Text = "B"
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(184, 284)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(72, 16)
        Me.cmdReset.TabIndex = 9
        Me.cmdReset.Text = "restablecer"
        Me.ToolTip1.SetToolTip(Me.cmdReset, "Restablecer canal seleccionado")
        '
        'cmdAutoStretch
        '
        Me.cmdAutoStretch.Location = New System.Drawing.Point(144, 284)
        Me.cmdAutoStretch.Name = "cmdAutoStretch"
        Me.cmdAutoStretch.Size = New System.Drawing.Size(40, 16)
        Me.cmdAutoStretch.TabIndex = 10
        Me.cmdAutoStretch.Text = "auto"
        Me.ToolTip1.SetToolTip(Me.cmdAutoStretch, "Ajustar histograma del canal")
        '
        'Histogram
        '
        Me.Controls.Add(Me.cmdAutoStretch)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.optB)
        Me.Controls.Add(Me.optG)
        Me.Controls.Add(Me.optR)
        Me.Controls.Add(Me.optRGB)
        Me.Controls.Add(Me.HistControl)
        Me.Controls.Add(Me.imgCurve)
        Me.Name = "Histogram"
        Me.Size = New System.Drawing.Size(264, 312)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
