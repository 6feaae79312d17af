Namespace CCDCat.Filters
Partial Class Enhance
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents BarStDevAmount As System.Windows.Forms.TrackBar
    Friend WithEvents TStDevAmount As System.Windows.Forms.Label
    Friend WithEvents BarStDev As System.Windows.Forms.TrackBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TKernel As System.Windows.Forms.Label
    Friend WithEvents BarKernel As System.Windows.Forms.TrackBar
    Friend WithEvents TStdDev As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkAttenuate As System.Windows.Forms.CheckBox

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label19 = New System.Windows.Forms.Label
        Me.BarStDevAmount = New System.Windows.Forms.TrackBar
        Me.TStDevAmount = New System.Windows.Forms.Label
        Me.BarStDev = New System.Windows.Forms.TrackBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.TKernel = New System.Windows.Forms.Label
        Me.BarKernel = New System.Windows.Forms.TrackBar
        Me.TStdDev = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkAttenuate = New System.Windows.Forms.CheckBox
        CType(Me.BarStDevAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarStDev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(71, 16)
        Me.Label19.TabIndex = 52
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
        Me.BarStDevAmount.TabIndex = 53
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
        Me.TStDevAmount.TabIndex = 54
        Me.TStDevAmount.Text = "100"
        Me.TStDevAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarStDev
        '
        Me.BarStDev.AutoSize = False
        Me.BarStDev.LargeChange = 10
        Me.BarStDev.Location = New System.Drawing.Point(96, 24)
        Me.BarStDev.Maximum = 1000
        Me.BarStDev.Minimum = 1
        Me.BarStDev.Name = "BarStDev"
        Me.BarStDev.Size = New System.Drawing.Size(144, 16)
        Me.BarStDev.TabIndex = 47
        Me.BarStDev.TickFrequency = 30
        Me.BarStDev.Value = 100
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 46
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
        Me.TKernel.TabIndex = 45
        Me.TKernel.Text = "2"
        Me.TKernel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarKernel
        '
        Me.BarKernel.AutoSize = False
        Me.BarKernel.LargeChange = 1
        Me.BarKernel.Location = New System.Drawing.Point(96, 8)
        Me.BarKernel.Maximum = 15
        Me.BarKernel.Minimum = 1
        Me.BarKernel.Name = "BarKernel"
        Me.BarKernel.Size = New System.Drawing.Size(144, 16)
        Me.BarKernel.TabIndex = 44
        Me.BarKernel.Value = 2
        '
        'TStdDev
        '
        Me.TStdDev.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TStdDev.Location = New System.Drawing.Point(240, 24)
        Me.TStdDev.Name = "TStdDev"
        Me.TStdDev.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TStdDev.Size = New System.Drawing.Size(42, 20)
        Me.TStdDev.TabIndex = 48
        Me.TStdDev.Text = "1"
        Me.TStdDev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 16)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Radio:"
        '
        'chkAttenuate
        '
        Me.chkAttenuate.Location = New System.Drawing.Point(14, 68)
        Me.chkAttenuate.Name = "chkAttenuate"
        Me.chkAttenuate.TabIndex = 55
        Me.chkAttenuate.Text = "Atenuar"
        '
        'Enhance
        '
        Me.Controls.Add(Me.chkAttenuate)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.BarStDevAmount)
        Me.Controls.Add(Me.TStDevAmount)
        Me.Controls.Add(Me.BarStDev)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TKernel)
        Me.Controls.Add(Me.BarKernel)
        Me.Controls.Add(Me.TStdDev)
        Me.Controls.Add(Me.Label16)
        Me.Name = "Enhance"
        Me.Size = New System.Drawing.Size(289, 90)
        CType(Me.BarStDevAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarStDev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarKernel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
