' Lets the user edit a curve of control points drawn on a 256 by 256 image and exposes that curve
' as a value table. Load seeds four diagonal points and draws them. Mouse-down picks, removes or
' adds a point, mouse-move drags the picked point while modSp is set, and mouse-up clears that
' flag and raises Apply. Values samples the shared splines object.
Imports System.Drawing.Drawing2D

Namespace CCDCat.Filters
Public Class Curves
    Inherits System.Windows.Forms.UserControl
    Implements FilterControl.IFilterControl

    Public Event Apply As FilterControl.IFilterControl.ApplyEventHandler Implements FilterControl.IFilterControl.Apply

    Private splines As CCDCatImgLib.Imaging.Splines
    Private modSp As Boolean
    Private modSpPoint As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property Values() As Single(,)
        Get
            If Not splines Is Nothing Then
                ' Takes 65536 samples and copies each into all three columns, so rs(i, 0), rs(i,
                ' 1) and rs(i, 2) always hold the same value.
                Dim c As Integer = 65536
                Dim vals() As Single
                ReDim vals(c - 1)
                splines.GetValues(vals, c)
                Dim rs(c - 1, 2) As Single
                For i As Integer = 0 To c - 1
                    rs(i, 0) = vals(i)
                    rs(i, 1) = vals(i)
                    rs(i, 2) = vals(i)
                Next
                Return rs
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property Spline() As CCDCatImgLib.Imaging.Splines
        Get
            Return splines
        End Get
        Set(ByVal Value As CCDCatImgLib.Imaging.Splines)
            splines = Value
        End Set
    End Property

    Private Sub Curves_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each Insert at index 0 pushes earlier points back, so the list ends as (255,255),
        ' (170,170), (85,85), (0,0).
        splines = New CCDCatImgLib.Imaging.Splines
        splines.Points.Insert(0, New CCDCatImgLib.Imaging.ControlPoint(0, 0))
        splines.Points.Insert(0, New CCDCatImgLib.Imaging.ControlPoint(85, 85))
        splines.Points.Insert(0, New CCDCatImgLib.Imaging.ControlPoint(170, 170))
        splines.Points.Insert(0, New CCDCatImgLib.Imaging.ControlPoint(255, 255))
        drawSplines()
        modSp = False
    End Sub

    Private Sub drawSplines()
        'crea la bitmap per disegnare le linee delle curve
        Dim bmp As New Bitmap(256, 256, Imaging.PixelFormat.Format24bppRgb)

        'crea un oggetto grahic per disegnare sulla bitmap
        Dim g As Graphics = Graphics.FromImage(bmp)

        'disegna le linee
        splines.GetGraph(g, 255, 255)

        'rilascia l'oggetto graphic
        g.Dispose()

        'srotola la bitmap
        If Not imgCurve.Image Is Nothing Then
            ' The previous bitmap is disposed before it is replaced, since a new one is created on
            ' every redraw.
            imgCurve.Image.Dispose()
        End If
        imgCurve.Image = bmp

    End Sub

    Private Sub imgCurve_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgCurve.MouseDown
        ' Screen Y grows downward, so 255 - e.Y flips it; a click at e.Y = 55 maps to 200.
        Dim pi As Integer = splines.findPoint(e.X, 255 - e.Y)
        ' Only inner points can be moved or deleted, so the points at index 0 and Count - 1 stay
        ' fixed. A hit on either end point does nothing.
        If pi > 0 And pi < splines.Points.Count - 1 Then
            If e.Button = Windows.Forms.MouseButtons.Left Then 'se è già presente un punto, se viene selezionato col bottone sx lo modifica
                modSpPoint = pi
                modSp = True
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                splines.Points.RemoveAt(pi)
                drawSplines()
            End If
        ElseIf pi < 0 Then 'altrimenti crea un nuovo punto
            Dim p1 As New CCDCatImgLib.Imaging.ControlPoint(e.X, 255 - e.Y)
            ' The new point goes in at index 1, so it never becomes an end point.
            splines.Points.Insert(1, p1)
            drawSplines()
        End If
    End Sub

    Private Sub imgCurve_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgCurve.MouseMove
        If modSp Then 'se è in corso una modifica di un punto esistente ne muove le coordinate
            ' Replaces the point whose index was stored on mouse-down with the flipped cursor
            ' position.
            splines.Points(modSpPoint) = New CCDCatImgLib.Imaging.ControlPoint(e.X, 255 - e.Y)
            drawSplines()
        End If
    End Sub

    Private Sub imgCurve_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgCurve.MouseUp
        modSp = False
        ' Apply is raised on every mouse-up, including after a removal, an addition or a plain
        ' click.
        RaiseEvent Apply()
    End Sub
End Class
End Namespace
