Namespace CCDCat.Filters
Partial Class SGB
#Region "Win Form Designer"
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents BarStDevAmount As System.Windows.Forms.TrackBar
    Friend WithEvents TStDevAmount As System.Windows.Forms.Label
    Friend WithEvents chkSgmCircular As System.Windows.Forms.CheckBox
    Friend WithEvents chkSigmaLow As System.Windows.Forms.CheckBox
    Friend WithEvents chkSigmaHi As System.Windows.Forms.CheckBox
    Friend WithEvents BarStDev As System.Windows.Forms.TrackBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TKernel As System.Windows.Forms.Label
    Friend WithEvents BarKernel As System.Windows.Forms.TrackBar
    Friend WithEvents TStdDev As System.Windows.Forms.Label
    Friend WithEvents BarDetectSize As System.Windows.Forms.TrackBar
    Friend WithEvents Label16 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label19 = New System.Windows.Forms.Label
        Me.BarStDevAmount = New System.Windows.Forms.TrackBar
        Me.TStDevAmount = New System.Windows.Forms.Label
        Me.chkSgmCircular = New System.Windows.Forms.CheckBox
        Me.chkSigmaLow = New System.Windows.Forms.CheckBox
        Me.chkSigmaHi = New System.Windows.Forms.CheckBox
        Me.BarStDev = New System.Windows.Forms.TrackBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.TKernel = New System.Windows.Forms.Label
        Me.BarKernel = New System.Windows.Forms.TrackBar
        Me.TStdDev = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkBorderProtection = New System.Windows.Forms.CheckBox
        Me.BarThreshold = New System.Windows.Forms.TrackBar
        Me.TThreshold = New System.Windows.Forms.Label
        Me.BarDetectSize = New System.Windows.Forms.TrackBar
        Me.TDetectSize = New System.Windows.Forms.Label
        Me.BarBorderCutOff = New System.Windows.Forms.TrackBar
        Me.TCutOFF = New System.Windows.Forms.Label
        Me.chkShowModel = New System.Windows.Forms.CheckBox
        Me.chkLagrange = New System.Windows.Forms.CheckBox
        CType(Me.BarStDevAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarStDev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarDetectSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarBorderCutOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(71, 16)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = "% aplicación:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarStDevAmount
        '
        Me.BarStDevAmount.AutoSize = False
        Me.BarStDevAmount.Location = New System.Drawing.Point(96, 48)
        Me.BarStDevAmount.Maximum = 100
        Me.BarStDevAmount.Name = "BarStDevAmount"
        Me.BarStDevAmount.Size = New System.Drawing.Size(144, 16)
        Me.BarStDevAmount.TabIndex = 41
        Me.BarStDevAmount.TickFrequency = 10
        Me.BarStDevAmount.Value = 100
        '
        'TStDevAmount
        '
        Me.TStDevAmount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TStDevAmount.Location = New System.Drawing.Point(240, 48)
        Me.TStDevAmount.Name = "TStDevAmount"
        Me.TStDevAmount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TStDevAmount.Size = New System.Drawing.Size(42, 20)
        Me.TStDevAmount.TabIndex = 42
        Me.TStDevAmount.Text = "100"
        Me.TStDevAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSgmCircular
        '
        Me.chkSgmCircular.Checked = True
        Me.chkSgmCircular.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSgmCircular.Location = New System.Drawing.Point(160, 80)
        Me.chkSgmCircular.Name = "chkSgmCircular"
        Me.chkSgmCircular.Size = New System.Drawing.Size(104, 16)
        Me.chkSgmCircular.TabIndex = 39
        Me.chkSgmCircular.Text = "Usar Gaussiana"
        '
        'chkSigmaLow
        '
        Me.chkSigmaLow.Checked = True
        Me.chkSigmaLow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSigmaLow.Location = New System.Drawing.Point(8, 96)
        Me.chkSigmaLow.Name = "chkSigmaLow"
        Me.chkSigmaLow.Size = New System.Drawing.Size(104, 16)
        Me.chkSigmaLow.TabIndex = 38
        Me.chkSigmaLow.Text = "Oscuros"
        '
        'chkSigmaHi
        '
        Me.chkSigmaHi.Checked = True
        Me.chkSigmaHi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSigmaHi.Location = New System.Drawing.Point(8, 80)
        Me.chkSigmaHi.Name = "chkSigmaHi"
        Me.chkSigmaHi.Size = New System.Drawing.Size(158, 16)
        Me.chkSigmaHi.TabIndex = 37
        Me.chkSigmaHi.Text = "Claros"
        '
        'BarStDev
        '
        Me.BarStDev.AutoSize = False
        Me.BarStDev.LargeChange = 10
        Me.BarStDev.Location = New System.Drawing.Point(96, 24)
        Me.BarStDev.Maximum = 1500
        Me.BarStDev.Name = "BarStDev"
        Me.BarStDev.Size = New System.Drawing.Size(144, 16)
        Me.BarStDev.TabIndex = 35
        Me.BarStDev.TickFrequency = 100
        Me.BarStDev.Value = 500
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Factor StdDev:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TKernel
        '
        Me.TKernel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TKernel.Location = New System.Drawing.Point(240, 0)
        Me.TKernel.Name = "TKernel"
        Me.TKernel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TKernel.Size = New System.Drawing.Size(42, 20)
        Me.TKernel.TabIndex = 33
        Me.TKernel.Text = "2"
        Me.TKernel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarKernel
        '
        Me.BarKernel.AutoSize = False
        Me.BarKernel.LargeChange = 1
        Me.BarKernel.Location = New System.Drawing.Point(96, 8)
        Me.BarKernel.Maximum = 5
        Me.BarKernel.Minimum = 1
        Me.BarKernel.Name = "BarKernel"
        Me.BarKernel.Size = New System.Drawing.Size(144, 16)
        Me.BarKernel.TabIndex = 32
        Me.BarKernel.Value = 2
        '
        'TStdDev
        '
        Me.TStdDev.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TStdDev.Location = New System.Drawing.Point(240, 24)
        Me.TStdDev.Name = "TStdDev"
        Me.TStdDev.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TStdDev.Size = New System.Drawing.Size(42, 20)
        Me.TStdDev.TabIndex = 36
        Me.TStdDev.Text = "1"
        Me.TStdDev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 16)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Radio:"
        '
        'chkBorderProtection
        '
        Me.chkBorderProtection.Checked = True
        Me.chkBorderProtection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBorderProtection.Location = New System.Drawing.Point(8, 120)
        Me.chkBorderProtection.Name = "chkBorderProtection"
        Me.chkBorderProtection.Size = New System.Drawing.Size(136, 16)
        Me.chkBorderProtection.TabIndex = 43
        Me.chkBorderProtection.Text = "Protección de bordes"
        '
        'BarThreshold
        '
        Me.BarThreshold.AutoSize = False
        Me.BarThreshold.Location = New System.Drawing.Point(136, 120)
        Me.BarThreshold.Maximum = 100
        Me.BarThreshold.Name = "BarThreshold"
        Me.BarThreshold.Size = New System.Drawing.Size(144, 16)
        Me.BarThreshold.TabIndex = 44
        Me.BarThreshold.TickFrequency = 10
        Me.BarThreshold.Value = 50
        '
        'TThreshold
        '
        Me.TThreshold.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TThreshold.Location = New System.Drawing.Point(280, 120)
        Me.TThreshold.Name = "TThreshold"
        Me.TThreshold.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TThreshold.Size = New System.Drawing.Size(42, 20)
        Me.TThreshold.TabIndex = 45
        Me.TThreshold.Text = "50"
        Me.TThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarDetectSize
        '
        Me.BarDetectSize.AutoSize = False
        Me.BarDetectSize.LargeChange = 1
        Me.BarDetectSize.Location = New System.Drawing.Point(168, 168)
        Me.BarDetectSize.Maximum = 3
        Me.BarDetectSize.Minimum = 1
        Me.BarDetectSize.Name = "BarDetectSize"
        Me.BarDetectSize.Size = New System.Drawing.Size(112, 16)
        Me.BarDetectSize.TabIndex = 46
        Me.BarDetectSize.Value = 3
        '
        'TDetectSize
        '
        Me.TDetectSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TDetectSize.Location = New System.Drawing.Point(280, 168)
        Me.TDetectSize.Name = "TDetectSize"
        Me.TDetectSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TDetectSize.Size = New System.Drawing.Size(42, 20)
        Me.TDetectSize.TabIndex = 47
        Me.TDetectSize.Text = "3"
        Me.TDetectSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarBorderCutOff
        '
        Me.BarBorderCutOff.AutoSize = False
        Me.BarBorderCutOff.Location = New System.Drawing.Point(136, 144)
        Me.BarBorderCutOff.Maximum = 100
        Me.BarBorderCutOff.Name = "BarBorderCutOff"
        Me.BarBorderCutOff.Size = New System.Drawing.Size(144, 16)
        Me.BarBorderCutOff.TabIndex = 48
        Me.BarBorderCutOff.TickFrequency = 10
        Me.BarBorderCutOff.Value = 50
        '
        'TCutOFF
        '
        Me.TCutOFF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TCutOFF.Location = New System.Drawing.Point(280, 144)
        Me.TCutOFF.Name = "TCutOFF"
        Me.TCutOFF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TCutOFF.Size = New System.Drawing.Size(42, 20)
        Me.TCutOFF.TabIndex = 49
        Me.TCutOFF.Text = "50"
        Me.TCutOFF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkShowModel
        '
        Me.chkShowModel.Location = New System.Drawing.Point(8, 144)
        Me.chkShowModel.Name = "chkShowModel"
        Me.chkShowModel.TabIndex = 50
        Me.chkShowModel.Text = "Modelo"
        '
        'chkLagrange
        '
        Me.chkLagrange.Location = New System.Drawing.Point(8, 168)
        Me.chkLagrange.Name = "chkLagrange"
        Me.chkLagrange.Size = New System.Drawing.Size(160, 24)
        Me.chkLagrange.TabIndex = 51
        Me.chkLagrange.Text = "Usar Laplaciana de orden:"
        '
        'SGB
        '
        Me.Controls.Add(Me.chkLagrange)
        Me.Controls.Add(Me.chkShowModel)
        Me.Controls.Add(Me.BarBorderCutOff)
        Me.Controls.Add(Me.TCutOFF)
        Me.Controls.Add(Me.BarDetectSize)
        Me.Controls.Add(Me.TDetectSize)
        Me.Controls.Add(Me.BarThreshold)
        Me.Controls.Add(Me.TThreshold)
        Me.Controls.Add(Me.chkBorderProtection)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.BarStDevAmount)
        Me.Controls.Add(Me.TStDevAmount)
        Me.Controls.Add(Me.chkSgmCircular)
        Me.Controls.Add(Me.chkSigmaLow)
        Me.Controls.Add(Me.chkSigmaHi)
        Me.Controls.Add(Me.BarStDev)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TKernel)
        Me.Controls.Add(Me.BarKernel)
        Me.Controls.Add(Me.TStdDev)
        Me.Controls.Add(Me.Label16)
        Me.Name = "SGB"
        Me.Size = New System.Drawing.Size(328, 200)
        CType(Me.BarStDevAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarStDev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarKernel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarDetectSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarBorderCutOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkBorderProtection As System.Windows.Forms.CheckBox
    Friend WithEvents BarThreshold As System.Windows.Forms.TrackBar
    Friend WithEvents TThreshold As System.Windows.Forms.Label
    Friend WithEvents TDetectSize As System.Windows.Forms.Label
    Friend WithEvents TCutOFF As System.Windows.Forms.Label
    Friend WithEvents BarBorderCutOff As System.Windows.Forms.TrackBar
    Friend WithEvents chkShowModel As System.Windows.Forms.CheckBox
    Friend WithEvents chkLagrange As System.Windows.Forms.CheckBox
#End Region
End Class
End Namespace
