' Dialog form that gathers rotation settings: a direction sign, a background color and a
' resampling method. Callers read Direction and InterpolationMethod; Method is filled in only
' through the combo box's change handler.
Option Explicit On 

Imports System.Windows.Forms
Imports CCDCatImgLib.Filters
Imports System.Drawing

Public Class Rotate

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Keeps its default until cResampleMethod's selection changes; Load's selection triggers the
    ''' first assignment.
    ''' </summary>
    Private Method As InterpolationMethod

    Public ReadOnly Property Direction() As Double
        Get
            ' IIf returns Object, converted to Double: the right-hand option gives -1, otherwise
            ' 1.
            Return IIf(RRight.Checked, -1, 1)
        End Get
    End Property

    Public ReadOnly Property InterpolationMethod() As CCDCatImgLib.Filters.InterpolationMethod
        Get
            Return Method
        End Get
    End Property

    Private Sub bkColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bkColor.Click
        Dim Dialog As New ColorDialog
        With Dialog
            .AllowFullOpen = False
            .ShowHelp = True
            ' The button's ForeColor holds the chosen color, so the dialog opens on the current
            ' choice.
            .Color = bkColor.ForeColor
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                bkColor.ForeColor = .Color
            End If
        End With
    End Sub

    Private Sub Rotate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cResampleMethod.Items.Add("Vecino más cercano")
        cResampleMethod.Items.Add("Bilineal")
        cResampleMethod.Items.Add("Bicubico")
        ' Moving from no selection to index 2 raises SelectedIndexChanged, so Method becomes
        ' Bicubic at load.
        cResampleMethod.SelectedIndex = 2 'por default coloco bicubico
    End Sub

    Private Sub cResampleMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cResampleMethod.SelectedIndexChanged
        ' Indexes must match the item order added in Load; any other index leaves Method
        ' unchanged.
        Select Case cResampleMethod.SelectedIndex
            Case 2 : Me.Method = CCDCatImgLib.Filters.InterpolationMethod.Bicubic
            Case 1 : Me.Method = CCDCatImgLib.Filters.InterpolationMethod.Bilinear
            Case 0 : Me.Method = CCDCatImgLib.Filters.InterpolationMethod.NearestNeighbor
        End Select
    End Sub

End Class
