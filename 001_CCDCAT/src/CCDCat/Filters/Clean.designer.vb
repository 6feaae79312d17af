Namespace CCDCat.Filters
Partial Class Clean
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TClnMinimum As System.Windows.Forms.Label
    Friend WithEvents BarClnMinimum As System.Windows.Forms.TrackBar
    Friend WithEvents chkClnApplyMinimum As System.Windows.Forms.CheckBox
    Friend WithEvents lShrp As System.Windows.Forms.Label
    Friend WithEvents BarClClean As System.Windows.Forms.TrackBar
    Friend WithEvents TClBlurRadious As System.Windows.Forms.Label
    Friend WithEvents BarClGauss As System.Windows.Forms.TrackBar
    Friend WithEvents TClClean As System.Windows.Forms.Label
    Friend WithEvents lSentido As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TClSharpen As System.Windows.Forms.Label
    Friend WithEvents chkInv As System.Windows.Forms.CheckBox
    Friend WithEvents BarClSharpen As System.Windows.Forms.TrackBar
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TClnMinimum = New System.Windows.Forms.Label
        Me.BarClnMinimum = New System.Windows.Forms.TrackBar
        Me.chkClnApplyMinimum = New System.Windows.Forms.CheckBox
        Me.lShrp = New System.Windows.Forms.Label
        Me.BarClClean = New System.Windows.Forms.TrackBar
        Me.TClBlurRadious = New System.Windows.Forms.Label
        Me.BarClGauss = New System.Windows.Forms.TrackBar
        Me.TClClean = New System.Windows.Forms.Label
        Me.lSentido = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TClSharpen = New System.Windows.Forms.Label
        Me.chkInv = New System.Windows.Forms.CheckBox
        Me.BarClSharpen = New System.Windows.Forms.TrackBar
        CType(Me.BarClnMinimum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarClClean, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarClGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarClSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TClnMinimum
        '
        Me.TClnMinimum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClnMinimum.Location = New System.Drawing.Point(240, 88)
        Me.TClnMinimum.Name = "TClnMinimum"
        Me.TClnMinimum.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClnMinimum.Size = New System.Drawing.Size(42, 20)
        Me.TClnMinimum.TabIndex = 54
        Me.TClnMinimum.Text = "3"
        Me.TClnMinimum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarClnMinimum
        '
        Me.BarClnMinimum.AutoSize = False
        Me.BarClnMinimum.LargeChange = 2
        Me.BarClnMinimum.Location = New System.Drawing.Point(144, 88)
        Me.BarClnMinimum.Maximum = 15
        Me.BarClnMinimum.Minimum = 1
        Me.BarClnMinimum.Name = "BarClnMinimum"
        Me.BarClnMinimum.Size = New System.Drawing.Size(92, 16)
        Me.BarClnMinimum.TabIndex = 53
        Me.BarClnMinimum.TickFrequency = 2
        Me.BarClnMinimum.Value = 3
        '
        'chkClnApplyMinimum
        '
        Me.chkClnApplyMinimum.Location = New System.Drawing.Point(8, 88)
        Me.chkClnApplyMinimum.Name = "chkClnApplyMinimum"
        Me.chkClnApplyMinimum.TabIndex = 52
        Me.chkClnApplyMinimum.Text = "Aplicar mínimo"
        '
        'lShrp
        '
        Me.lShrp.AutoSize = True
        Me.lShrp.Location = New System.Drawing.Point(0, 24)
        Me.lShrp.Name = "lShrp"
        Me.lShrp.Size = New System.Drawing.Size(115, 16)
        Me.lShrp.TabIndex = 45
        Me.lShrp.Text = "% Limpieza del fondo:"
        Me.lShrp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BarClClean
        '
        Me.BarClClean.AutoSize = False
        Me.BarClClean.Location = New System.Drawing.Point(144, 24)
        Me.BarClClean.Maximum = 100
        Me.BarClClean.Name = "BarClClean"
        Me.BarClClean.Size = New System.Drawing.Size(92, 16)
        Me.BarClClean.TabIndex = 46
        Me.BarClClean.TickFrequency = 10
        Me.BarClClean.Value = 5
        '
        'TClBlurRadious
        '
        Me.TClBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClBlurRadious.Location = New System.Drawing.Point(240, 0)
        Me.TClBlurRadious.Name = "TClBlurRadious"
        Me.TClBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TClBlurRadious.TabIndex = 44
        Me.TClBlurRadious.Text = "3"
        Me.TClBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarClGauss
        '
        Me.BarClGauss.AutoSize = False
        Me.BarClGauss.LargeChange = 10
        Me.BarClGauss.Location = New System.Drawing.Point(144, 8)
        Me.BarClGauss.Maximum = 500
        Me.BarClGauss.Minimum = 2
        Me.BarClGauss.Name = "BarClGauss"
        Me.BarClGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarClGauss.TabIndex = 43
        Me.BarClGauss.TickFrequency = 50
        Me.BarClGauss.Value = 30
        '
        'TClClean
        '
        Me.TClClean.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClClean.Location = New System.Drawing.Point(240, 24)
        Me.TClClean.Name = "TClClean"
        Me.TClClean.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClClean.Size = New System.Drawing.Size(42, 20)
        Me.TClClean.TabIndex = 47
        Me.TClClean.Text = "5"
        Me.TClClean.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lSentido
        '
        Me.lSentido.AutoSize = True
        Me.lSentido.Location = New System.Drawing.Point(0, 48)
        Me.lSentido.Name = "lSentido"
        Me.lSentido.Size = New System.Drawing.Size(142, 16)
        Me.lSentido.TabIndex = 48
        Me.lSentido.Text = "% Recuperación de detalle:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(0, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 16)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Radio de desenfoque:"
        '
        'TClSharpen
        '
        Me.TClSharpen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TClSharpen.Location = New System.Drawing.Point(240, 48)
        Me.TClSharpen.Name = "TClSharpen"
        Me.TClSharpen.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TClSharpen.Size = New System.Drawing.Size(42, 20)
        Me.TClSharpen.TabIndex = 50
        Me.TClSharpen.Text = "10"
        Me.TClSharpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkInv
        '
        Me.chkInv.Location = New System.Drawing.Point(8, 64)
        Me.chkInv.Name = "chkInv"
        Me.chkInv.Size = New System.Drawing.Size(84, 24)
        Me.chkInv.TabIndex = 51
        Me.chkInv.Text = "Realimentar"
        '
        'BarClSharpen
        '
        Me.BarClSharpen.AutoSize = False
        Me.BarClSharpen.Location = New System.Drawing.Point(144, 48)
        Me.BarClSharpen.Maximum = 100
        Me.BarClSharpen.Minimum = 1
        Me.BarClSharpen.Name = "BarClSharpen"
        Me.BarClSharpen.Size = New System.Drawing.Size(92, 16)
        Me.BarClSharpen.TabIndex = 49
        Me.BarClSharpen.TickFrequency = 10
        Me.BarClSharpen.Value = 10
        '
        'Clean
        '
        Me.Controls.Add(Me.TClnMinimum)
        Me.Controls.Add(Me.BarClnMinimum)
        Me.Controls.Add(Me.chkClnApplyMinimum)
        Me.Controls.Add(Me.lShrp)
        Me.Controls.Add(Me.BarClClean)
        Me.Controls.Add(Me.TClBlurRadious)
        Me.Controls.Add(Me.BarClGauss)
        Me.Controls.Add(Me.TClClean)
        Me.Controls.Add(Me.lSentido)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TClSharpen)
        Me.Controls.Add(Me.chkInv)
        Me.Controls.Add(Me.BarClSharpen)
        Me.Name = "Clean"
        Me.Size = New System.Drawing.Size(288, 112)
        CType(Me.BarClnMinimum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarClClean, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarClGauss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarClSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
