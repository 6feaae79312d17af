Namespace CCDCat.Filters
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DDP
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TBlur As System.Windows.Forms.Label
    Friend WithEvents BarBlurGauss As System.Windows.Forms.TrackBar
    Friend WithEvents BarA As System.Windows.Forms.TrackBar
    Friend WithEvents TA As System.Windows.Forms.Label
    Friend WithEvents BarK As System.Windows.Forms.TrackBar
    Friend WithEvents TK As System.Windows.Forms.Label
    Friend WithEvents BarB As System.Windows.Forms.TrackBar
    Friend WithEvents TB As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkColorEnhance As System.Windows.Forms.CheckBox
    Friend WithEvents cRMask As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cGMask As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cBMask As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label19 = New System.Windows.Forms.Label
        Me.BarA = New System.Windows.Forms.TrackBar
        Me.TA = New System.Windows.Forms.Label
        Me.BarK = New System.Windows.Forms.TrackBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.TBlur = New System.Windows.Forms.Label
        Me.BarBlurGauss = New System.Windows.Forms.TrackBar
        Me.TK = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.BarB = New System.Windows.Forms.TrackBar
        Me.TB = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkColorEnhance = New System.Windows.Forms.CheckBox
        Me.cRMask = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cGMask = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cBMask = New System.Windows.Forms.ComboBox
        CType(Me.BarA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarBlurGauss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 27)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(14, 16)
        Me.Label19.TabIndex = 62
        Me.Label19.Text = "a:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarA
        '
        Me.BarA.AutoSize = False
        Me.BarA.Location = New System.Drawing.Point(91, 31)
        Me.BarA.Maximum = 40000
        Me.BarA.Name = "BarA"
        Me.BarA.Size = New System.Drawing.Size(144, 16)
        Me.BarA.TabIndex = 63
        Me.BarA.TickFrequency = 1000
        Me.BarA.Value = 10000
        '
        'TA
        '
        Me.TA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TA.Location = New System.Drawing.Point(235, 31)
        Me.TA.Name = "TA"
        Me.TA.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TA.Size = New System.Drawing.Size(42, 20)
        Me.TA.TabIndex = 64
        Me.TA.Text = "1"
        Me.TA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarK
        '
        Me.BarK.AutoSize = False
        Me.BarK.LargeChange = 10
        Me.BarK.Location = New System.Drawing.Point(91, 7)
        Me.BarK.Maximum = 1000
        Me.BarK.Minimum = 1
        Me.BarK.Name = "BarK"
        Me.BarK.Size = New System.Drawing.Size(144, 16)
        Me.BarK.TabIndex = 60
        Me.BarK.TickFrequency = 100
        Me.BarK.Value = 200
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 16)
        Me.Label8.TabIndex = 59
        Me.Label8.Text = "k:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBlur
        '
        Me.TBlur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBlur.Location = New System.Drawing.Point(235, 79)
        Me.TBlur.Name = "TBlur"
        Me.TBlur.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TBlur.Size = New System.Drawing.Size(42, 20)
        Me.TBlur.TabIndex = 58
        Me.TBlur.Text = "2"
        Me.TBlur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarBlurGauss
        '
        Me.BarBlurGauss.AutoSize = False
        Me.BarBlurGauss.LargeChange = 1
        Me.BarBlurGauss.Location = New System.Drawing.Point(91, 81)
        Me.BarBlurGauss.Maximum = 200
        Me.BarBlurGauss.Minimum = 2
        Me.BarBlurGauss.Name = "BarBlurGauss"
        Me.BarBlurGauss.Size = New System.Drawing.Size(144, 16)
        Me.BarBlurGauss.TabIndex = 57
        Me.BarBlurGauss.TickFrequency = 20
        Me.BarBlurGauss.Value = 20
        '
        'TK
        '
        Me.TK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TK.Location = New System.Drawing.Point(235, 7)
        Me.TK.Name = "TK"
        Me.TK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TK.Size = New System.Drawing.Size(42, 20)
        Me.TK.TabIndex = 61
        Me.TK.Text = "2"
        Me.TK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 81)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 16)
        Me.Label16.TabIndex = 56
        Me.Label16.Text = "Radio:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 16)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "b:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarB
        '
        Me.BarB.AutoSize = False
        Me.BarB.Location = New System.Drawing.Point(91, 55)
        Me.BarB.Maximum = 10000
        Me.BarB.Name = "BarB"
        Me.BarB.Size = New System.Drawing.Size(144, 16)
        Me.BarB.TabIndex = 66
        Me.BarB.TickFrequency = 1000
        Me.BarB.Value = 2000
        '
        'TB
        '
        Me.TB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TB.Location = New System.Drawing.Point(235, 55)
        Me.TB.Name = "TB"
        Me.TB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TB.Size = New System.Drawing.Size(42, 20)
        Me.TB.TabIndex = 67
        Me.TB.Text = "0"
        Me.TB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(42, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(199, 16)
        Me.Label2.TabIndex = 69
        Me.Label2.Text = "Dr.Okano DDP: Y = b + k (X / ({X} + a))"
        '
        'chkColorEnhance
        '
        Me.chkColorEnhance.Location = New System.Drawing.Point(3, 101)
        Me.chkColorEnhance.Name = "chkColorEnhance"
        Me.chkColorEnhance.Size = New System.Drawing.Size(134, 24)
        Me.chkColorEnhance.TabIndex = 64
        Me.chkColorEnhance.Text = "Resalte de color"
        '
        'cRMask
        '
        Me.cRMask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cRMask.Location = New System.Drawing.Point(124, 103)
        Me.cRMask.Name = "cRMask"
        Me.cRMask.Size = New System.Drawing.Size(41, 21)
        Me.cRMask.TabIndex = 70
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(107, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 16)
        Me.Label3.TabIndex = 71
        Me.Label3.Text = "R:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(163, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 73
        Me.Label4.Text = "G:"
        '
        'cGMask
        '
        Me.cGMask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cGMask.Location = New System.Drawing.Point(180, 103)
        Me.cGMask.Name = "cGMask"
        Me.cGMask.Size = New System.Drawing.Size(41, 21)
        Me.cGMask.TabIndex = 72
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(219, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 16)
        Me.Label5.TabIndex = 75
        Me.Label5.Text = "B:"
        '
        'cBMask
        '
        Me.cBMask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cBMask.Location = New System.Drawing.Point(236, 103)
        Me.cBMask.Name = "cBMask"
        Me.cBMask.Size = New System.Drawing.Size(41, 21)
        Me.cBMask.TabIndex = 74
        '
        'DDP
        '
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cBMask)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cGMask)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cRMask)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BarB)
        Me.Controls.Add(Me.TB)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.BarA)
        Me.Controls.Add(Me.TA)
        Me.Controls.Add(Me.BarK)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TK)
        Me.Controls.Add(Me.chkColorEnhance)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.BarBlurGauss)
        Me.Controls.Add(Me.TBlur)
        Me.Name = "DDP"
        Me.Size = New System.Drawing.Size(285, 156)
        CType(Me.BarA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarBlurGauss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
