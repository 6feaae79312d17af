Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnsharpMask
    Inherits System.Windows.Forms.UserControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BarUnshSharpen As System.Windows.Forms.TrackBar
    Friend WithEvents TUnshBlurRadious As System.Windows.Forms.Label
    Friend WithEvents BarUnshGauss As System.Windows.Forms.TrackBar
    Friend WithEvents TUnshSharpen As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.BarUnshSharpen = New System.Windows.Forms.TrackBar
        Me.TUnshBlurRadious = New System.Windows.Forms.Label
        Me.BarUnshGauss = New System.Windows.Forms.TrackBar
        Me.TUnshSharpen = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        CType(Me.BarUnshSharpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarUnshGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Profundidad:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarUnshSharpen
        '
        Me.BarUnshSharpen.AutoSize = False
        Me.BarUnshSharpen.Location = New System.Drawing.Point(78, 31)
        Me.BarUnshSharpen.Maximum = 40
        Me.BarUnshSharpen.Name = "BarUnshSharpen"
        Me.BarUnshSharpen.Size = New System.Drawing.Size(92, 16)
        Me.BarUnshSharpen.TabIndex = 22
        Me.BarUnshSharpen.TickFrequency = 4
        Me.BarUnshSharpen.Value = 10
        '
        'TUnshBlurRadious
        '
        Me.TUnshBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TUnshBlurRadious.Location = New System.Drawing.Point(172, 8)
        Me.TUnshBlurRadious.Name = "TUnshBlurRadious"
        Me.TUnshBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TUnshBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TUnshBlurRadious.TabIndex = 20
        Me.TUnshBlurRadious.Text = "1"
        Me.TUnshBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarUnshGauss
        '
        Me.BarUnshGauss.AutoSize = False
        Me.BarUnshGauss.LargeChange = 1
        Me.BarUnshGauss.Location = New System.Drawing.Point(78, 10)
        Me.BarUnshGauss.Maximum = 80
        Me.BarUnshGauss.Minimum = 2
        Me.BarUnshGauss.Name = "BarUnshGauss"
        Me.BarUnshGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarUnshGauss.TabIndex = 19
        Me.BarUnshGauss.TickFrequency = 10
        Me.BarUnshGauss.Value = 10
        '
        'TUnshSharpen
        '
        Me.TUnshSharpen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TUnshSharpen.Location = New System.Drawing.Point(172, 30)
        Me.TUnshSharpen.Name = "TUnshSharpen"
        Me.TUnshSharpen.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TUnshSharpen.Size = New System.Drawing.Size(42, 20)
        Me.TUnshSharpen.TabIndex = 23
        Me.TUnshSharpen.Text = "1"
        Me.TUnshSharpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 16)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Radio:"
        '
        'UnsharpMask
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BarUnshSharpen)
        Me.Controls.Add(Me.TUnshBlurRadious)
        Me.Controls.Add(Me.BarUnshGauss)
        Me.Controls.Add(Me.TUnshSharpen)
        Me.Controls.Add(Me.Label5)
        Me.Name = "UnsharpMask"
        Me.Size = New System.Drawing.Size(238, 66)
        CType(Me.BarUnshSharpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarUnshGauss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
