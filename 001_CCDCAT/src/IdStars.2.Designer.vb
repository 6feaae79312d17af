Partial Class IdStars
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(IdStars))
        Me.grdData = New System.Windows.Forms.DataGrid
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdApply = New System.Windows.Forms.Button
        Me.Ayuda = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdData
        '
        Me.grdData.CaptionVisible = False
        Me.grdData.DataMember = ""
        Me.grdData.Dock = System.Windows.Forms.DockStyle.Top
        Me.grdData.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdData.Location = New System.Drawing.Point(0, 0)
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(305, 169)
        Me.grdData.TabIndex = 11
        Me.Ayuda.SetToolTip(Me.grdData, "Haga doble click para introducir coordenadas en sexadecimal")
        '
        'imgLst
        '
        Me.imgLst.ImageSize = New System.Drawing.Size(22, 22)
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdApply
        '
        Me.cmdApply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdApply.ImageIndex = 2
        Me.cmdApply.ImageList = Me.imgLst
        Me.cmdApply.Location = New System.Drawing.Point(255, 175)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(28, 28)
        Me.cmdApply.TabIndex = 18
        Me.Ayuda.SetToolTip(Me.cmdApply, "Proceder")
        '
        'IdStars
        '
        Me.AcceptButton = Me.cmdApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(305, 211)
        Me.ControlBox = False
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me.cmdApply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "IdStars"
        Me.Text = "Identificar estrellas"
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
