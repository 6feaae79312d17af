Public Class AcercaDe

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private Sub AcercaDe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Interval = 1
        Me.Opacity = 1
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick lowers opacity by 0.001, so about 990 ticks pass before the 0.01 check closes the
    ''' form.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.Opacity <= 0.01 Then
            Me.Close()
        End If
        Me.Opacity = Me.Opacity - 0.001
        Me.Refresh()
    End Sub
End Class
