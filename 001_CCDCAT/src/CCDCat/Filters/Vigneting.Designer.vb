Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Vigneting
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

    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BarVigGauss As System.Windows.Forms.TrackBar
    Friend WithEvents TVigBlurRadious As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BarVigPercent As System.Windows.Forms.TrackBar
    Friend WithEvents TVigPercent As System.Windows.Forms.Label
    Friend WithEvents chkApplyMinimum As System.Windows.Forms.CheckBox
    Friend WithEvents BarVigSize As System.Windows.Forms.TrackBar
    Friend WithEvents TVigSize As System.Windows.Forms.Label
    Friend WithEvents chkApplyGamma As System.Windows.Forms.CheckBox
    Friend WithEvents BarVigGamma As System.Windows.Forms.TrackBar
    Friend WithEvents TVigGamma As System.Windows.Forms.Label
    Friend WithEvents chkVigCircularKernel As System.Windows.Forms.CheckBox
    Friend WithEvents gOptVigneting As System.Windows.Forms.GroupBox
    Friend WithEvents optDiferencia As System.Windows.Forms.RadioButton
    Friend WithEvents optDivision As System.Windows.Forms.RadioButton

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label9 = New System.Windows.Forms.Label
        Me.BarVigGauss = New System.Windows.Forms.TrackBar
        Me.TVigBlurRadious = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.BarVigPercent = New System.Windows.Forms.TrackBar
        Me.TVigPercent = New System.Windows.Forms.Label
        Me.chkApplyMinimum = New System.Windows.Forms.CheckBox
        Me.BarVigSize = New System.Windows.Forms.TrackBar
        Me.TVigSize = New System.Windows.Forms.Label
        Me.chkApplyGamma = New System.Windows.Forms.CheckBox
        Me.BarVigGamma = New System.Windows.Forms.TrackBar
        Me.TVigGamma = New System.Windows.Forms.Label
        Me.chkVigCircularKernel = New System.Windows.Forms.CheckBox
        Me.gOptVigneting = New System.Windows.Forms.GroupBox
        Me.optDiferencia = New System.Windows.Forms.RadioButton
        Me.optDivision = New System.Windows.Forms.RadioButton
        CType(Me.BarVigGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarVigPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarVigSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarVigGamma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gOptVigneting.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Radio de desenfoque:"
        '
        'BarVigGauss
        '
        Me.BarVigGauss.AutoSize = False
        Me.BarVigGauss.LargeChange = 10
        Me.BarVigGauss.Location = New System.Drawing.Point(152, 10)
        Me.BarVigGauss.Maximum = 500
        Me.BarVigGauss.Minimum = 2
        Me.BarVigGauss.Name = "BarVigGauss"
        Me.BarVigGauss.Size = New System.Drawing.Size(92, 16)
        Me.BarVigGauss.TabIndex = 1
        Me.BarVigGauss.TickFrequency = 50
        Me.BarVigGauss.Value = 300
        '
        'TVigBlurRadious
        '
        Me.TVigBlurRadious.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigBlurRadious.Location = New System.Drawing.Point(248, 8)
        Me.TVigBlurRadious.Name = "TVigBlurRadious"
        Me.TVigBlurRadious.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigBlurRadious.Size = New System.Drawing.Size(42, 20)
        Me.TVigBlurRadious.TabIndex = 2
        Me.TVigBlurRadious.Text = "30"
        Me.TVigBlurRadious.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "% Aplicación del filtro:"
        '
        'BarVigPercent
        '
        Me.BarVigPercent.AutoSize = False
        Me.BarVigPercent.Location = New System.Drawing.Point(152, 32)
        Me.BarVigPercent.Maximum = 100
        Me.BarVigPercent.Minimum = 1
        Me.BarVigPercent.Name = "BarVigPercent"
        Me.BarVigPercent.Size = New System.Drawing.Size(92, 16)
        Me.BarVigPercent.TabIndex = 4
        Me.BarVigPercent.TickFrequency = 10
        Me.BarVigPercent.Value = 100
        '
        'TVigPercent
        '
        Me.TVigPercent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigPercent.Location = New System.Drawing.Point(248, 30)
        Me.TVigPercent.Name = "TVigPercent"
        Me.TVigPercent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigPercent.Size = New System.Drawing.Size(42, 20)
        Me.TVigPercent.TabIndex = 5
        Me.TVigPercent.Text = "100"
        Me.TVigPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkApplyMinimum
        '
        Me.chkApplyMinimum.Checked = True
        Me.chkApplyMinimum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkApplyMinimum.Location = New System.Drawing.Point(8, 52)
        Me.chkApplyMinimum.Name = "chkApplyMinimum"
        Me.chkApplyMinimum.Size = New System.Drawing.Size(136, 24)
        Me.chkApplyMinimum.TabIndex = 6
        Me.chkApplyMinimum.Text = "Aplicar mínimo"
        '
        'BarVigSize
        '
        Me.BarVigSize.AutoSize = False
        Me.BarVigSize.LargeChange = 2
        Me.BarVigSize.Location = New System.Drawing.Point(152, 56)
        Me.BarVigSize.Maximum = 15
        Me.BarVigSize.Minimum = 1
        Me.BarVigSize.Name = "BarVigSize"
        Me.BarVigSize.Size = New System.Drawing.Size(92, 16)
        Me.BarVigSize.TabIndex = 7
        Me.BarVigSize.TickFrequency = 2
        Me.BarVigSize.Value = 7
        '
        'TVigSize
        '
        Me.TVigSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigSize.Location = New System.Drawing.Point(248, 54)
        Me.TVigSize.Name = "TVigSize"
        Me.TVigSize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigSize.Size = New System.Drawing.Size(42, 20)
        Me.TVigSize.TabIndex = 8
        Me.TVigSize.Text = "7"
        Me.TVigSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkApplyGamma
        '
        Me.chkApplyGamma.Location = New System.Drawing.Point(8, 76)
        Me.chkApplyGamma.Name = "chkApplyGamma"
        Me.chkApplyGamma.Size = New System.Drawing.Size(136, 24)
        Me.chkApplyGamma.TabIndex = 9
        Me.chkApplyGamma.Text = "Aplicar Gamma"
        '
        'BarVigGamma
        '
        Me.BarVigGamma.AutoSize = False
        Me.BarVigGamma.LargeChange = 10
        Me.BarVigGamma.Location = New System.Drawing.Point(152, 80)
        Me.BarVigGamma.Maximum = 500
        Me.BarVigGamma.Name = "BarVigGamma"
        Me.BarVigGamma.Size = New System.Drawing.Size(92, 16)
        Me.BarVigGamma.SmallChange = 10
        Me.BarVigGamma.TabIndex = 10
        Me.BarVigGamma.TickFrequency = 50
        Me.BarVigGamma.Value = 130
        '
        'TVigGamma
        '
        Me.TVigGamma.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TVigGamma.Location = New System.Drawing.Point(248, 78)
        Me.TVigGamma.Name = "TVigGamma"
        Me.TVigGamma.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TVigGamma.Size = New System.Drawing.Size(42, 20)
        Me.TVigGamma.TabIndex = 11
        Me.TVigGamma.Text = "1.3"
        Me.TVigGamma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkVigCircularKernel
        '
        Me.chkVigCircularKernel.Checked = True
        Me.chkVigCircularKernel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVigCircularKernel.Location = New System.Drawing.Point(8, 100)
        Me.chkVigCircularKernel.Name = "chkVigCircularKernel"
        Me.chkVigCircularKernel.Size = New System.Drawing.Size(136, 24)
        Me.chkVigCircularKernel.TabIndex = 12
        Me.chkVigCircularKernel.Text = "Kernel circular"
        ' Hidden, as in the older Filtros form; MinimumCircular then stays True.
        Me.chkVigCircularKernel.Visible = False
        '
        'gOptVigneting
        '
        Me.gOptVigneting.Controls.Add(Me.optDiferencia)
        Me.gOptVigneting.Controls.Add(Me.optDivision)
        Me.gOptVigneting.Location = New System.Drawing.Point(8, 124)
        Me.gOptVigneting.Name = "gOptVigneting"
        Me.gOptVigneting.Size = New System.Drawing.Size(282, 41)
        Me.gOptVigneting.TabIndex = 13
        Me.gOptVigneting.TabStop = False
        Me.gOptVigneting.Text = "Operación"
        ' Hidden, as in the older Filtros form; Operation then stays Difference.
        Me.gOptVigneting.Visible = False
        '
        'optDiferencia
        '
        Me.optDiferencia.Checked = True
        Me.optDiferencia.Location = New System.Drawing.Point(10, 16)
        Me.optDiferencia.Name = "optDiferencia"
        Me.optDiferencia.Size = New System.Drawing.Size(100, 20)
        Me.optDiferencia.TabIndex = 0
        Me.optDiferencia.TabStop = True
        Me.optDiferencia.Text = "Diferencia"
        '
        'optDivision
        '
        Me.optDivision.Location = New System.Drawing.Point(180, 16)
        Me.optDivision.Name = "optDivision"
        Me.optDivision.Size = New System.Drawing.Size(90, 20)
        Me.optDivision.TabIndex = 1
        Me.optDivision.Text = "División"
        '
        'Vigneting
        '
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.BarVigGauss)
        Me.Controls.Add(Me.TVigBlurRadious)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BarVigPercent)
        Me.Controls.Add(Me.TVigPercent)
        Me.Controls.Add(Me.chkApplyMinimum)
        Me.Controls.Add(Me.BarVigSize)
        Me.Controls.Add(Me.TVigSize)
        Me.Controls.Add(Me.chkApplyGamma)
        Me.Controls.Add(Me.BarVigGamma)
        Me.Controls.Add(Me.TVigGamma)
        Me.Controls.Add(Me.chkVigCircularKernel)
        Me.Controls.Add(Me.gOptVigneting)
        Me.Name = "Vigneting"
        Me.Size = New System.Drawing.Size(304, 172)
        CType(Me.BarVigGauss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarVigPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarVigSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarVigGamma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gOptVigneting.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
