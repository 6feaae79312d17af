' Provides a levels-style curve editor for an RGB image. A three-handle slider sets the black, mid
' and white input points, and each setting becomes a three-point spline that maps those inputs to
' outputs 0, 128 and 255. Four curves are kept, one shared by all channels and one per channel,
' and currentMode chooses which one the slider edits, the preview draws and Values uses. Each
' slider move, channel switch, auto stretch or reset rewrites the current curve through SetValues
' and redraws through drawHist, which raises Apply so the host can read Values again. RGBImage
' must be assigned before the control loads, because the load handler draws the histogram built
' from it.
Imports CCDCatImgLib
Imports CCDCatImgLib.UserControls.SliderEx
Imports CCDCatImgLib.Imaging
Imports CCDCat.CCDCat.FilterControl

Namespace CCDCat.Filters
Public Class Histogram
    Implements IFilterControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Event Apply() Implements IFilterControl.Apply

    Private lScrolling As Boolean = False
    ''' <summary>
    ''' Set only at the end of the load handler; the channel option handlers ignore CheckedChanged
    ''' until then, because the curves they read do not exist yet.
    ''' </summary>
    Private bLoaded As Boolean = False

    Private _rgbimage As RGBImage
    ''' <summary>
    ''' Selects the curve being edited and displayed: ALL edits the shared curve, and R, G and B
    ''' each edit one channel's curve.
    ''' </summary>
    Private currentMode As opMode = opMode.ALL

    Private hist As CCDCatImgLib.Imaging.Histogram

    ''' <summary>
    ''' Each curve holds exactly three control points, rebuilt together by SetValues or the load
    ''' handler; the option handlers read indexes 0, 1 and 2 as min, mid and max.
    ''' </summary>
    Dim splinesR As CCDCatImgLib.Imaging.Splines
    Dim splinesG As CCDCatImgLib.Imaging.Splines
    Dim splinesB As CCDCatImgLib.Imaging.Splines
    Dim splinesAll As CCDCatImgLib.Imaging.Splines

    Public Property RGBImage() As RGBImage
        Get
            Return _rgbimage
        End Get
        Set(ByVal Value As RGBImage)
            _rgbimage = Value
            ' The library histogram is built only here, so a new image must be assigned through
            ' this property for drawHist and auto stretch to see it.
            hist = New CCDCatImgLib.Imaging.Histogram(_rgbimage)
        End Set
    End Property

    ''' <summary>
    ''' Returns a 65536 by 3 lookup table, one row per 16-bit input level, with column 0 for blue, 1
    ''' for green and 2 for red, the same order auto stretch uses for its MinV, MedV and MaxV
    ''' indexes.
    ''' </summary>
    Public ReadOnly Property Values() As Single(,)
        Get
            'calculamos las curvas a partir de los controles
            Dim splineCount As Integer = 2 ^ 16

            Dim _values(,) As Single = Array.CreateInstance(GetType(Single), splineCount, 3)

            Dim mvalues() As Single

            Dim i, j, k, l, m, n, o As Integer

            'devolvemos todos los valores precalculados (ALL)
            If currentMode = opMode.ALL Then
                ' In ALL mode the shared curve goes to every column and the per-channel curves are
                ' ignored; in any other mode all three per-channel curves are used, so selecting R
                ' still applies the G and B curves as last set, not the shared one.
                splinesAll.GetValues(mvalues, splineCount)
                For i = 0 To splineCount - 1
                    _values(i, 0) = mvalues(i)
                    _values(i, 1) = mvalues(i)
                    _values(i, 2) = mvalues(i)
                Next
            Else
                ' Each channel curve fills its own column: blue to 0, green to 1, red to 2.
                splinesB.GetValues(mvalues, splineCount)
                For j = 0 To splineCount - 1
                    _values(j, 0) = mvalues(j)
                Next


                mvalues = Nothing
                splinesG.GetValues(mvalues, splineCount)
                For k = 0 To splineCount - 1
                    _values(k, 1) = mvalues(k)
                Next


                mvalues = Nothing
                splinesR.GetValues(mvalues, splineCount)
                For l = 0 To splineCount - 1
                    _values(l, 2) = mvalues(l)
                Next
            End If

            Return _values
        End Get
    End Property

    ''' <summary>
    ''' Creates the four curves with points at the slider's current min, mid and max mapped to 0,
    ''' 128 and 255; only the red curve draws its control points.
    ''' </summary>
    Private Sub Histogram_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        currentMode = opMode.ALL
        splinesR = New CCDCatImgLib.Imaging.Splines()
        splinesR.DrawControlPoints = True
        splinesR.BetweenLimits = True

        splinesR.Points.Clear()
        splinesR.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
        splinesR.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
        splinesR.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))


        splinesG = New CCDCatImgLib.Imaging.Splines()
        splinesG.DrawControlPoints = False
        splinesG.BetweenLimits = True

        splinesG.Points.Clear()
        splinesG.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
        splinesG.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
        splinesG.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))


        splinesB = New CCDCatImgLib.Imaging.Splines()
        splinesB.DrawControlPoints = False
        splinesB.BetweenLimits = True

        splinesB.Points.Clear()
        splinesB.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
        splinesB.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
        splinesB.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))

        splinesAll = New CCDCatImgLib.Imaging.Splines()
        splinesAll.DrawControlPoints = False
        splinesAll.BetweenLimits = True

        splinesAll.Points.Clear()
        splinesAll.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
        splinesAll.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
        splinesAll.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))

        ' bLoaded is set after the first draw, so option handlers fired during setup do nothing.
        Me.drawHist()
        Me.bLoaded = True
    End Sub

    ''' <summary>
    ''' Renders a 256 by 256 preview, drawing the histogram for the current mode first and the
    ''' current curve over it, then shows it in imgCurve. It also raises Apply, so every redraw
    ''' notifies the host, including the one at load.
    ''' </summary>
    Private Sub drawHist()
        Dim bitmap As Bitmap = New Bitmap(256, 256, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim gr As Graphics

        gr = Graphics.FromImage(bitmap)

        hist.GetGraph(gr, 255, 255, currentMode)

        Select Case currentMode
            Case opMode.ALL
                splinesAll.GetGraph(gr, 255, 255)
            Case opMode.R
                splinesR.GetGraph(gr, 255, 255)
            Case opMode.G
                splinesG.GetGraph(gr, 255, 255)
            Case opMode.B
                splinesB.GetGraph(gr, 255, 255)
        End Select

        ' Marks the shared curve's middle control point with a white pixel, whatever the mode.
        bitmap.SetPixel(splinesAll.Points(1).X, splinesAll.Points(1).Y, Color.White)


        Me.imgCurve.Image = bitmap

        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' The current curve is updated before redrawing so the preview and Apply reflect the new
    ''' slider points.
    ''' </summary>
    Private Sub HistControl_ValuesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HistControl.ValuesChanged
        SetValues()
        drawHist()
    End Sub

    ''' <summary>
    ''' Rebuilds only the curve for currentMode from the slider; for example Min 20, Mid 100, Max
    ''' 230 gives points (20,0), (100,128) and (230,255). The other curves keep their last points.
    ''' </summary>
    Private Sub SetValues()
        Select Case currentMode
            Case opMode.ALL
                splinesAll.Points.Clear()
                splinesAll.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
                splinesAll.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
                splinesAll.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))
            Case opMode.R
                splinesR.Points.Clear()
                splinesR.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
                splinesR.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
                splinesR.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))
            Case opMode.G
                splinesG.Points.Clear()
                splinesG.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
                splinesG.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
                splinesG.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))
            Case opMode.B
                splinesB.Points.Clear()
                splinesB.Points.Insert(0, New ControlPoint(CInt(HistControl.Min), 0))
                splinesB.Points.Insert(1, New ControlPoint(CInt(HistControl.Mid), 128))
                splinesB.Points.Insert(2, New ControlPoint(CInt(HistControl.Max), 255))
        End Select
    End Sub

    Private Sub optRGB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRGB.CheckedChanged
        ' Only the option becoming checked does any work; the one being unchecked falls through.
        If bLoaded = False Then Return
        If optRGB.Checked = True Then
            SetOptColors()
            optRGB.BackColor = Color.Aquamarine
            ' The mode is switched before the slider is loaded with this curve's x positions, so
            ' if those assignments raise ValuesChanged, SetValues rewrites the newly selected
            ' curve with its own values instead of overwriting the previous one.
            currentMode = opMode.ALL
            HistControl.Color1 = Color.Black
            HistControl.Color2 = Color.White
            HistControl.Min = CSng(splinesAll.Points(0).x)
            HistControl.Mid = CSng(splinesAll.Points(1).x)
            HistControl.Max = CSng(splinesAll.Points(2).x)
            drawHist()
        End If
    End Sub

    Private Sub optR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optR.CheckedChanged
        If bLoaded = False Then Return
        If optR.Checked = True Then
            SetOptColors()
            optR.BackColor = Color.Red
            ' Same order as the RGB option: mode first, then the slider from the red curve.
            currentMode = opMode.R
            HistControl.Color1 = Color.Black
            HistControl.Color2 = Color.Red
            HistControl.Min = CSng(splinesR.Points(0).x)
            HistControl.Mid = CSng(splinesR.Points(1).x)
            HistControl.Max = CSng(splinesR.Points(2).x)
            drawHist()
        End If
    End Sub

    Private Sub optG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optG.CheckedChanged
        If bLoaded = False Then Return
        If optG.Checked = True Then
            SetOptColors()
            optG.BackColor = Color.Green
            currentMode = opMode.G
            HistControl.Color1 = Color.Black
            HistControl.Color2 = Color.Green
            HistControl.Min = CSng(splinesG.Points(0).x)
            HistControl.Mid = CSng(splinesG.Points(1).x)
            HistControl.Max = CSng(splinesG.Points(2).x)
            drawHist()
        End If
    End Sub

    Private Sub optB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optB.CheckedChanged
        If bLoaded = False Then Return
        If optB.Checked = True Then
            SetOptColors()
            optB.BackColor = Color.Blue
            currentMode = opMode.B
            HistControl.Color1 = Color.Black
            HistControl.Color2 = Color.Blue
            HistControl.Min = CSng(splinesB.Points(0).x)
            HistControl.Mid = CSng(splinesB.Points(1).x)
            HistControl.Max = CSng(splinesB.Points(2).x)
            drawHist()
        End If
    End Sub

    ''' <summary>
    ''' Clears all four option backgrounds so only the newly checked one is highlighted.
    ''' </summary>
    Private Sub SetOptColors()
        optRGB.BackColor = SystemColors.Control
        optR.BackColor = SystemColors.Control
        optG.BackColor = SystemColors.Control
        optB.BackColor = SystemColors.Control
    End Sub


    ''' <summary>
    ''' Lets the library histogram choose stretch limits for the current mode, then scales them from
    ''' 16-bit levels to the 0 to 255 slider; for example a MinV of 4096 gives 4096 * 256 / 65536 =
    ''' 16.
    ''' </summary>
    Private Sub cmdAutoStretch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoStretch.Click
        hist.AutoStretch(currentMode)
        Select Case currentMode
            Case opMode.ALL
                HistControl.Min = hist.MinV(0) * 256 / 65536
                HistControl.Mid = hist.MedV(0) * 256 / 65536
                HistControl.Max = hist.MaxV(0) * 256 / 65536
            ' Blue uses index 0 like ALL, green 1 and red 2, matching the column order of Values.
            Case opMode.B
                HistControl.Min = hist.MinV(0) * 256 / 65536
                HistControl.Mid = hist.MedV(0) * 256 / 65536
                HistControl.Max = hist.MaxV(0) * 256 / 65536
            Case opMode.G
                HistControl.Min = hist.MinV(1) * 256 / 65536
                HistControl.Mid = hist.MedV(1) * 256 / 65536
                HistControl.Max = hist.MaxV(1) * 256 / 65536
            Case opMode.R
                HistControl.Min = hist.MinV(2) * 256 / 65536
                HistControl.Mid = hist.MedV(2) * 256 / 65536
                HistControl.Max = hist.MaxV(2) * 256 / 65536
        End Select
        ' SetValues and drawHist are called directly so the curve updates even if the slider
        ' raises no change event.
        SetValues()
        Me.drawHist()
    End Sub

    ''' <summary>
    ''' Resets only the current channel's curve to 0, 128 and 255; the other curves keep their
    ''' points.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        'restablecemos el canal actual
        HistControl.Min = 0
        HistControl.Mid = 128
        HistControl.Max = 255
        SetValues()
        Me.drawHist()
    End Sub
End Class
End Namespace
