Namespace CCDCat.Filters
Partial Class Curves
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents imgCurve As System.Windows.Forms.PictureBox

    ' NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    ' Può essere modificata in Progettazione Windows Form.  
    ' Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.imgCurve = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'imgCurve
        '
        Me.imgCurve.BackColor = System.Drawing.Color.Black
        Me.imgCurve.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgCurve.Location = New System.Drawing.Point(0, 0)
        Me.imgCurve.Name = "imgCurve"
        Me.imgCurve.Size = New System.Drawing.Size(256, 256)
        Me.imgCurve.TabIndex = 0
        Me.imgCurve.TabStop = False
        '
        'Curves
        '
        Me.Controls.Add(Me.imgCurve)
        Me.Name = "Curves"
        Me.Size = New System.Drawing.Size(336, 280)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
