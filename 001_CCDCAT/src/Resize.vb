' Resize dialog: the caller sets the original width and height, which seed both the target
' controls (TWidth, THeight) and the reference labels (lWidth, lHeight). Percentage inputs then
' recompute the target size, optionally kept proportional, and ScaleWidth/ScaleHeight report
' target divided by original. The semaforo flag keeps the percentage handlers inactive until Load
' runs.
Partial Public Class Resize

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Public WriteOnly Property ImgWidth() As Integer
        Set(ByVal Value As Integer)
            TWidth.Value = Value
            lWidth.Text = CStr(Value)
        End Set
    End Property

    Public WriteOnly Property ImgHeight() As Integer
        Set(ByVal Value As Integer)
            THeight.Value = Value
            lHeight.Text = CStr(Value)
        End Set
    End Property

    Public ReadOnly Property ScaleWidth() As Double
        Get
            ' Ratio of the chosen width to the original kept in the label, e.g. 400 chosen from
            ' 800 gives 0.5.
            Return TWidth.Value / CDbl(lWidth.Text)
        End Get
    End Property

    Public ReadOnly Property ScaleHeight() As Double
        Get
            Return THeight.Value / CDbl(lHeight.Text)
        End Get
    End Property

    ''' <summary>
    ''' Until Load sets this, percentage changes are ignored.
    ''' </summary>
    Private semaforo As Boolean = False
    Private Sub Resize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        semaforo = True

        cResampleMethod.Items.Add("Vecino más cercano")
        cResampleMethod.Items.Add("Bilineal")
        cResampleMethod.Items.Add("Bicubico")
        ' Index 2 is the third entry, so bicubic is preselected.
        cResampleMethod.SelectedIndex = 2
    End Sub

    Private Sub PorcentW_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PorcentW.ValueChanged
        If semaforo Then
            Try
                ' For example, 50 percent of an original 800 gives 400; any conversion or
                ' assignment error is swallowed.
                TWidth.Value = CInt(CDbl(PorcentW.Value) * CDbl(lWidth.Text) / 100)
                If chkProp.Checked Then
                    ' Setting PorcentH runs its own handler, which recomputes the height and
                    ' assigns the same value back here.
                    PorcentH.Value = PorcentW.Value
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub PorcentH_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PorcentH.ValueChanged
        If semaforo Then
            Try
                THeight.Value = CInt(CDbl(PorcentH.Value) * CDbl(lHeight.Text) / 100)
                If chkProp.Checked Then
                    PorcentW.Value = PorcentH.Value
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub PorcentH_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles PorcentH.Validated
        ' Copies the typed text into Value once the control is validated.
        PorcentH.Value = CDec(PorcentH.Text)
    End Sub

    Private Sub PorcentW_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles PorcentW.Validated
        PorcentW.Value = CDec(PorcentW.Text)
    End Sub
End Class
