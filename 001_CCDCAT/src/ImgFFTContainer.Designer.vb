Partial Class ImgFFTContainer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents optIdeal As System.Windows.Forms.RadioButton
    Friend WithEvents optButterworth As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TOrder As System.Windows.Forms.TextBox
    Friend WithEvents grButt As System.Windows.Forms.GroupBox
    Friend WithEvents chkInverse As System.Windows.Forms.CheckBox
    Friend WithEvents img As System.Windows.Forms.PictureBox
    Friend WithEvents chkPaint As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ImgFFTContainer))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkPaint = New System.Windows.Forms.CheckBox
        Me.chkInverse = New System.Windows.Forms.CheckBox
        Me.grButt = New System.Windows.Forms.GroupBox
        Me.TOrder = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.optButterworth = New System.Windows.Forms.RadioButton
        Me.optIdeal = New System.Windows.Forms.RadioButton
        Me.img = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.grButt.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.chkPaint)
        Me.Panel1.Controls.Add(Me.chkInverse)
        Me.Panel1.Controls.Add(Me.grButt)
        Me.Panel1.Controls.Add(Me.optButterworth)
        Me.Panel1.Controls.Add(Me.optIdeal)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(455, 37)
        Me.Panel1.TabIndex = 2
        '
        'chkPaint
        '
        Me.chkPaint.Location = New System.Drawing.Point(334, 7)
        Me.chkPaint.Name = "chkPaint"
        Me.chkPaint.Size = New System.Drawing.Size(104, 20)
        Me.chkPaint.TabIndex = 6
        Me.chkPaint.Text = "Borrar"
        Me.chkPaint.Visible = False
        '
        'chkInverse
        '
        Me.chkInverse.Location = New System.Drawing.Point(148, 6)
        Me.chkInverse.Name = "chkInverse"
        Me.chkInverse.Size = New System.Drawing.Size(64, 20)
        Me.chkInverse.TabIndex = 5
        Me.chkInverse.Text = "Inverso"
        '
        'grButt
        '
        Me.grButt.Controls.Add(Me.TOrder)
        Me.grButt.Controls.Add(Me.Label2)
        Me.grButt.Location = New System.Drawing.Point(223, -2)
        Me.grButt.Name = "grButt"
        Me.grButt.Size = New System.Drawing.Size(100, 34)
        Me.grButt.TabIndex = 4
        Me.grButt.TabStop = False
        Me.grButt.Visible = False
        '
        'TOrder
        '
        Me.TOrder.Location = New System.Drawing.Point(48, 10)
        Me.TOrder.Name = "TOrder"
        Me.TOrder.Size = New System.Drawing.Size(42, 20)
        Me.TOrder.TabIndex = 1
        Me.TOrder.Text = "16"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Orden:"
        '
        'optButterworth
        '
        Me.optButterworth.Location = New System.Drawing.Point(57, 6)
        Me.optButterworth.Name = "optButterworth"
        Me.optButterworth.Size = New System.Drawing.Size(82, 19)
        Me.optButterworth.TabIndex = 3
        Me.optButterworth.Text = "Butterworth"
        '
        'optIdeal
        '
        Me.optIdeal.Checked = True
        Me.optIdeal.Location = New System.Drawing.Point(6, 6)
        Me.optIdeal.Name = "optIdeal"
        Me.optIdeal.Size = New System.Drawing.Size(53, 19)
        Me.optIdeal.TabIndex = 2
        Me.optIdeal.TabStop = True
        Me.optIdeal.Text = "Ideal"
        '
        'img
        '
        Me.img.Location = New System.Drawing.Point(0, 41)
        Me.img.Name = "img"
        Me.img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.img.TabIndex = 3
        Me.img.TabStop = False
        '
        'ImgFFTContainer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(455, 273)
        Me.Controls.Add(Me.img)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ImgFFTContainer"
        Me.Tag = "FFT"
        Me.Text = "ImgFFTContainer"
        Me.Panel1.ResumeLayout(False)
        Me.grButt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
