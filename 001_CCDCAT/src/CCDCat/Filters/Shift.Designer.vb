Namespace CCDCat.Filters
Partial Class Shift
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lShiftValueLeft As System.Windows.Forms.Label
    Friend WithEvents lShiftValueDown As System.Windows.Forms.Label
    Friend WithEvents lShiftValueRight As System.Windows.Forms.Label
    Friend WithEvents lShiftValueUp As System.Windows.Forms.Label
    Friend WithEvents cmdUSU As System.Windows.Forms.Button
    Friend WithEvents cmdRSR As System.Windows.Forms.Button
    Friend WithEvents cmdRSL As System.Windows.Forms.Button
    Friend WithEvents cmdDSD As System.Windows.Forms.Button
    Friend WithEvents cmdDSU As System.Windows.Forms.Button
    Friend WithEvents cmdLSR As System.Windows.Forms.Button
    Friend WithEvents cmdLSL As System.Windows.Forms.Button
    Friend WithEvents cmdUSD As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lShiftValueLeft = New System.Windows.Forms.Label
        Me.lShiftValueDown = New System.Windows.Forms.Label
        Me.lShiftValueRight = New System.Windows.Forms.Label
        Me.lShiftValueUp = New System.Windows.Forms.Label
        Me.cmdUSU = New System.Windows.Forms.Button
        Me.cmdRSR = New System.Windows.Forms.Button
        Me.cmdRSL = New System.Windows.Forms.Button
        Me.cmdDSD = New System.Windows.Forms.Button
        Me.cmdDSU = New System.Windows.Forms.Button
        Me.cmdLSR = New System.Windows.Forms.Button
        Me.cmdLSL = New System.Windows.Forms.Button
        Me.cmdUSD = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lShiftValueLeft
        '
        Me.lShiftValueLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lShiftValueLeft.Location = New System.Drawing.Point(0, 72)
        Me.lShiftValueLeft.Name = "lShiftValueLeft"
        Me.lShiftValueLeft.Size = New System.Drawing.Size(27, 23)
        Me.lShiftValueLeft.TabIndex = 24
        Me.lShiftValueLeft.Text = "0"
        '
        'lShiftValueDown
        '
        Me.lShiftValueDown.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lShiftValueDown.Location = New System.Drawing.Point(80, 144)
        Me.lShiftValueDown.Name = "lShiftValueDown"
        Me.lShiftValueDown.Size = New System.Drawing.Size(27, 23)
        Me.lShiftValueDown.TabIndex = 23
        Me.lShiftValueDown.Text = "0"
        '
        'lShiftValueRight
        '
        Me.lShiftValueRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lShiftValueRight.Location = New System.Drawing.Point(168, 72)
        Me.lShiftValueRight.Name = "lShiftValueRight"
        Me.lShiftValueRight.Size = New System.Drawing.Size(27, 23)
        Me.lShiftValueRight.TabIndex = 22
        Me.lShiftValueRight.Text = "0"
        '
        'lShiftValueUp
        '
        Me.lShiftValueUp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lShiftValueUp.Location = New System.Drawing.Point(80, 0)
        Me.lShiftValueUp.Name = "lShiftValueUp"
        Me.lShiftValueUp.Size = New System.Drawing.Size(27, 23)
        Me.lShiftValueUp.TabIndex = 21
        Me.lShiftValueUp.Text = "0"
        '
        'cmdUSU
        '
        Me.cmdUSU.Font = New System.Drawing.Font("Wingdings", 12.0!)
        Me.cmdUSU.Location = New System.Drawing.Point(80, 24)
        Me.cmdUSU.Name = "cmdUSU"
        Me.cmdUSU.Size = New System.Drawing.Size(27, 23)
        Me.cmdUSU.TabIndex = 20
        Me.cmdUSU.Text = "Ý"
        Me.cmdUSU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdRSR
        '
        Me.cmdRSR.Font = New System.Drawing.Font("Wingdings", 12.0!)
        Me.cmdRSR.Location = New System.Drawing.Point(136, 72)
        Me.cmdRSR.Name = "cmdRSR"
        Me.cmdRSR.Size = New System.Drawing.Size(27, 23)
        Me.cmdRSR.TabIndex = 19
        Me.cmdRSR.Text = "Ü"
        Me.cmdRSR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdRSL
        '
        Me.cmdRSL.Font = New System.Drawing.Font("Wingdings", 12.0!)
        Me.cmdRSL.Location = New System.Drawing.Point(112, 72)
        Me.cmdRSL.Name = "cmdRSL"
        Me.cmdRSL.Size = New System.Drawing.Size(27, 23)
        Me.cmdRSL.TabIndex = 18
        Me.cmdRSL.Text = "Û"
        Me.cmdRSL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdDSD
        '
        Me.cmdDSD.Font = New System.Drawing.Font("Wingdings", 12.0!)
        Me.cmdDSD.Location = New System.Drawing.Point(80, 120)
        Me.cmdDSD.Name = "cmdDSD"
        Me.cmdDSD.Size = New System.Drawing.Size(27, 23)
        Me.cmdDSD.TabIndex = 17
        Me.cmdDSD.Text = "Þ"
        Me.cmdDSD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdDSU
        '
        Me.cmdDSU.Font = New System.Drawing.Font("Wingdings", 12.0!)
        Me.cmdDSU.Location = New System.Drawing.Point(80, 96)
        Me.cmdDSU.Name = "cmdDSU"
        Me.cmdDSU.Size = New System.Drawing.Size(27, 23)
        Me.cmdDSU.TabIndex = 16
        Me.cmdDSU.Text = "Ý"
        Me.cmdDSU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdLSR
        '
        Me.cmdLSR.Font = New System.Drawing.Font("Wingdings", 12.0!)
        Me.cmdLSR.Location = New System.Drawing.Point(48, 72)
        Me.cmdLSR.Name = "cmdLSR"
        Me.cmdLSR.Size = New System.Drawing.Size(27, 23)
        Me.cmdLSR.TabIndex = 15
        Me.cmdLSR.Text = "Ü"
        Me.cmdLSR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdLSL
        '
        Me.cmdLSL.Font = New System.Drawing.Font("Wingdings", 12.0!)
        Me.cmdLSL.Location = New System.Drawing.Point(24, 72)
        Me.cmdLSL.Name = "cmdLSL"
        Me.cmdLSL.Size = New System.Drawing.Size(27, 23)
        Me.cmdLSL.TabIndex = 14
        Me.cmdLSL.Text = "Û"
        Me.cmdLSL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdUSD
        '
        Me.cmdUSD.Font = New System.Drawing.Font("Wingdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdUSD.Location = New System.Drawing.Point(80, 48)
        Me.cmdUSD.Name = "cmdUSD"
        Me.cmdUSD.Size = New System.Drawing.Size(27, 23)
        Me.cmdUSD.TabIndex = 13
        Me.cmdUSD.Text = "Þ"
        Me.cmdUSD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Shift
        '
        Me.Controls.Add(Me.lShiftValueLeft)
        Me.Controls.Add(Me.lShiftValueDown)
        Me.Controls.Add(Me.lShiftValueRight)
        Me.Controls.Add(Me.lShiftValueUp)
        Me.Controls.Add(Me.cmdUSU)
        Me.Controls.Add(Me.cmdRSR)
        Me.Controls.Add(Me.cmdRSL)
        Me.Controls.Add(Me.cmdDSD)
        Me.Controls.Add(Me.cmdDSU)
        Me.Controls.Add(Me.cmdLSR)
        Me.Controls.Add(Me.cmdLSL)
        Me.Controls.Add(Me.cmdUSD)
        Me.Name = "Shift"
        Me.Size = New System.Drawing.Size(200, 168)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
