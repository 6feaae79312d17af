Namespace CCDCat.Filters

    Partial Class MinMax
        Inherits System.Windows.Forms.UserControl

        Public Sub New()
            InitializeComponent()
        End Sub

        'UserControl reemplaza a Dispose para limpiar la lista de componentes.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Requerido por el Diseñador de Windows Forms
        Private components As System.ComponentModel.IContainer

        Friend WithEvents chkMinMaxCircularKernel As System.Windows.Forms.CheckBox
        Friend WithEvents optMaximum As System.Windows.Forms.RadioButton
        Friend WithEvents optMinimum As System.Windows.Forms.RadioButton
        Friend WithEvents TMinMaxSize As System.Windows.Forms.Label
        Friend WithEvents BarMinMaxSize As System.Windows.Forms.TrackBar
        Friend WithEvents Label18 As System.Windows.Forms.Label
        Friend WithEvents Label10 As System.Windows.Forms.Label
        Friend WithEvents BarMinMaxPorcent As System.Windows.Forms.TrackBar
        Friend WithEvents TMinMaxPorcent As System.Windows.Forms.Label

        'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
        'Se puede modificar usando el Diseñador de Windows Forms.  
        'No lo modifique con el editor de código.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.chkMinMaxCircularKernel = New System.Windows.Forms.CheckBox()
            Me.optMaximum = New System.Windows.Forms.RadioButton()
            Me.optMinimum = New System.Windows.Forms.RadioButton()
            Me.TMinMaxSize = New System.Windows.Forms.Label()
            Me.BarMinMaxSize = New System.Windows.Forms.TrackBar()
            Me.Label18 = New System.Windows.Forms.Label()
            Me.Label10 = New System.Windows.Forms.Label()
            Me.BarMinMaxPorcent = New System.Windows.Forms.TrackBar()
            Me.TMinMaxPorcent = New System.Windows.Forms.Label()
            CType(Me.BarMinMaxSize, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.BarMinMaxPorcent, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'chkMinMaxCircularKernel
            '
            Me.chkMinMaxCircularKernel.Checked = True
            Me.chkMinMaxCircularKernel.CheckState = System.Windows.Forms.CheckState.Checked
            Me.chkMinMaxCircularKernel.Location = New System.Drawing.Point(184, 56)
            Me.chkMinMaxCircularKernel.Name = "chkMinMaxCircularKernel"
            Me.chkMinMaxCircularKernel.TabIndex = 32
            Me.chkMinMaxCircularKernel.Text = "Kernel circular"
            '
            'optMaximum
            '
            Me.optMaximum.Location = New System.Drawing.Point(88, 56)
            Me.optMaximum.Name = "optMaximum"
            Me.optMaximum.TabIndex = 31
            Me.optMaximum.Text = "Máximo"
            '
            'optMinimum
            '
            Me.optMinimum.Checked = True
            Me.optMinimum.Location = New System.Drawing.Point(16, 56)
            Me.optMinimum.Name = "optMinimum"
            Me.optMinimum.TabIndex = 30
            Me.optMinimum.TabStop = True
            Me.optMinimum.Text = "Mínimo"
            '
            'TMinMaxSize
            '
            Me.TMinMaxSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.TMinMaxSize.Location = New System.Drawing.Point(248, 5)
            Me.TMinMaxSize.Name = "TMinMaxSize"
            Me.TMinMaxSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
            Me.TMinMaxSize.Size = New System.Drawing.Size(42, 20)
            Me.TMinMaxSize.TabIndex = 29
            Me.TMinMaxSize.Text = "3"
            Me.TMinMaxSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'BarMinMaxSize
            '
            Me.BarMinMaxSize.AutoSize = False
            Me.BarMinMaxSize.LargeChange = 1
            Me.BarMinMaxSize.Location = New System.Drawing.Point(80, 8)
            Me.BarMinMaxSize.Maximum = 15
            Me.BarMinMaxSize.Minimum = 1
            Me.BarMinMaxSize.Name = "BarMinMaxSize"
            Me.BarMinMaxSize.Size = New System.Drawing.Size(160, 16)
            Me.BarMinMaxSize.TabIndex = 28
            Me.BarMinMaxSize.Value = 3
            '
            'Label18
            '
            Me.Label18.AutoSize = True
            Me.Label18.Location = New System.Drawing.Point(8, 8)
            Me.Label18.Name = "Label18"
            Me.Label18.Size = New System.Drawing.Size(37, 16)
            Me.Label18.TabIndex = 27
            Me.Label18.Text = "Radio:"
            '
            'Label10
            '
            Me.Label10.AutoSize = True
            Me.Label10.Location = New System.Drawing.Point(8, 32)
            Me.Label10.Name = "Label10"
            Me.Label10.Size = New System.Drawing.Size(72, 16)
            Me.Label10.TabIndex = 24
            Me.Label10.Text = "% Aplicación:"
            Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'BarMinMaxPorcent
            '
            Me.BarMinMaxPorcent.AutoSize = False
            Me.BarMinMaxPorcent.Location = New System.Drawing.Point(80, 32)
            Me.BarMinMaxPorcent.Maximum = 100
            Me.BarMinMaxPorcent.Name = "BarMinMaxPorcent"
            Me.BarMinMaxPorcent.Size = New System.Drawing.Size(160, 16)
            Me.BarMinMaxPorcent.TabIndex = 25
            Me.BarMinMaxPorcent.TickFrequency = 5
            Me.BarMinMaxPorcent.Value = 100
            '
            'TMinMaxPorcent
            '
            Me.TMinMaxPorcent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.TMinMaxPorcent.Location = New System.Drawing.Point(248, 26)
            Me.TMinMaxPorcent.Name = "TMinMaxPorcent"
            Me.TMinMaxPorcent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
            Me.TMinMaxPorcent.Size = New System.Drawing.Size(42, 20)
            Me.TMinMaxPorcent.TabIndex = 26
            Me.TMinMaxPorcent.Text = "100"
            Me.TMinMaxPorcent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'MinMax
            '
            Me.Controls.Add(Me.chkMinMaxCircularKernel)
            Me.Controls.Add(Me.optMaximum)
            Me.Controls.Add(Me.optMinimum)
            Me.Controls.Add(Me.TMinMaxSize)
            Me.Controls.Add(Me.BarMinMaxSize)
            Me.Controls.Add(Me.Label18)
            Me.Controls.Add(Me.Label10)
            Me.Controls.Add(Me.BarMinMaxPorcent)
            Me.Controls.Add(Me.TMinMaxPorcent)
            Me.Name = "MinMax"
            Me.Size = New System.Drawing.Size(304, 88)
            CType(Me.BarMinMaxSize, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.BarMinMaxPorcent, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
