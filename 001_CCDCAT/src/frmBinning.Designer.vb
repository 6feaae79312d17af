Partial Public Class frmBinning
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cBinning As System.Windows.Forms.ComboBox
    Friend WithEvents BarBinning As System.Windows.Forms.TrackBar
    Friend WithEvents LBinning As System.Windows.Forms.Label
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBinning))
Me.cBinning = New System.Windows.Forms.ComboBox
Me.BarBinning = New System.Windows.Forms.TrackBar
Me.LBinning = New System.Windows.Forms.Label
Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
Me.cmdCancel = New System.Windows.Forms.Button
Me.cmdApply = New System.Windows.Forms.Button
Me.Label1 = New System.Windows.Forms.Label
CType(Me.BarBinning, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
' 
' cBinning
' 
Me.cBinning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cBinning.Items.AddRange(New Object() {"2x2", "3x3", "4x4"})
Me.cBinning.Location = New System.Drawing.Point(59, 7)
Me.cBinning.Name = "cBinning"
Me.cBinning.Size = New System.Drawing.Size(83, 21)
Me.cBinning.TabIndex = 32
' 
' BarBinning
' 
Me.BarBinning.AutoSize = False
Me.BarBinning.LargeChange = 1
Me.BarBinning.Location = New System.Drawing.Point(5, 31)
Me.BarBinning.Maximum = 100
Me.BarBinning.Minimum = 1
Me.BarBinning.Name = "BarBinning"
Me.BarBinning.Size = New System.Drawing.Size(92, 16)
Me.BarBinning.TabIndex = 30
Me.BarBinning.TickStyle = System.Windows.Forms.TickStyle.None
Me.BarBinning.Value = 100
' 
' LBinning
' 
Me.LBinning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.LBinning.Location = New System.Drawing.Point(99, 30)
Me.LBinning.Name = "LBinning"
Me.LBinning.RightToLeft = System.Windows.Forms.RightToLeft.Yes
Me.LBinning.Size = New System.Drawing.Size(42, 20)
Me.LBinning.TabIndex = 31
Me.LBinning.Text = "100"
Me.LBinning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
' 
' imgLst
' 
Me.imgLst.ImageSize = New System.Drawing.Size(22, 22)
Me.imgLst.ImageStream = (CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer))
Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
' 
' cmdCancel
' 
Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveBorder
Me.cmdCancel.ImageIndex = 3
Me.cmdCancel.ImageList = Me.imgLst
Me.cmdCancel.Location = New System.Drawing.Point(112, 55)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.Size = New System.Drawing.Size(28, 28)
Me.cmdCancel.TabIndex = 34
' 
' cmdApply
' 
Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
Me.cmdApply.ImageIndex = 2
Me.cmdApply.ImageList = Me.imgLst
Me.cmdApply.Location = New System.Drawing.Point(82, 55)
Me.cmdApply.Name = "cmdApply"
Me.cmdApply.Size = New System.Drawing.Size(28, 28)
Me.cmdApply.TabIndex = 35
' 
' Label1
' 
Me.Label1.AutoSize = True
Me.Label1.Location = New System.Drawing.Point(9, 10)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(45, 16)
Me.Label1.TabIndex = 36
Me.Label1.Text = "Binning:"
' 
' frmBinning
' 
Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
Me.ClientSize = New System.Drawing.Size(150, 88)
Me.Controls.Add(Me.Label1)
Me.Controls.Add(Me.cmdCancel)
Me.Controls.Add(Me.cmdApply)
Me.Controls.Add(Me.cBinning)
Me.Controls.Add(Me.BarBinning)
Me.Controls.Add(Me.LBinning)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
Me.Name = "frmBinning"
Me.Text = "Binning"
CType(Me.BarBinning, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub

End Class
