' Shows a bitmap in an MDI child window, turns mouse positions on the zoomed picture back into
' image pixels and raises them as events for the host form. Two images are kept: imgClone is the
' plain baseline, and img.Image is what is on screen, which may carry star overlays. Reset copies
' the baseline back to the screen, and RePaint draws circles from the astrometry data when the
' parent's astrometry menu is checked. While Crop is set, mouse down, move and up drive a dashed
' rubber-band selection instead of the events, and releasing the button raises NewImage with the
' cut-out region.
Imports Astrometry

Public Class ImgContainer

    ''' <summary>
    ''' Raised by CropEnd and mnEDF_Click with frm passed as Nothing, so the handler receives only
    ''' the new bitmap and its title.
    ''' </summary>
    Public Event NewImage(ByRef NewImg As Bitmap, ByVal title As String, ByRef frm As ImgContainer)

    Public Event FocusImg()

    Public Event ImgMouseMove(ByRef frm As ImgContainer, ByVal PosX As Integer, ByVal PosY As Integer)

    Public Event CloseImg(ByVal sender As ImgContainer)

    Public Event ImgMouseUp(ByVal PosX As Integer, ByVal PosY As Integer)

    Public Event ImgMouseDown(ByVal img As Bitmap, ByRef AstData As AstrometryData, ByVal PosX As Integer, ByVal PosY As Integer)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img.MouseDown
        If _Crop Then
            CropInit(e)
            Exit Sub
        End If
        ' Dividing by the zoom percent maps display pixels to image pixels: at zoom 150, e.X = 100
        ' gives 66.67, which rounds to 67 when passed as Integer. RePaint runs after the handlers
        ' so that stars they add to aData get drawn.
        RaiseEvent ImgMouseDown(img.Image, aData, ((e.X * 100) / m_Zoom), ((e.Y * 100) / m_Zoom))
        RePaint()
    End Sub

    Private Sub img_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img.MouseMove
        If _Crop Then CropMove(e) : Exit Sub
        If Not img.Image Is Nothing Then
            RaiseEvent ImgMouseMove(Me, ((e.X * 100) / m_Zoom), ((e.Y * 100) / m_Zoom))
        End If
    End Sub

    Private Sub img_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img.MouseUp
        If _Crop Then CropEnd(e) : Exit Sub
        RaiseEvent ImgMouseUp(((e.X * 100) / m_Zoom), ((e.Y * 100) / m_Zoom))
    End Sub

    Private Sub ImgContainer_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' A linked FFT window is closed together with this one.
        If Not m_FFTFrm Is Nothing Then
            m_FFTFrm.Close()
        End If
        RaiseEvent CloseImg(Me)
    End Sub

    Private Sub ImgContainer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        RaiseEvent FocusImg()
    End Sub

    ''' <summary>
    ''' Load replaces this with a fresh instance, so a value assigned before the form loads is lost.
    ''' </summary>
    Private aData As Astrometry.AstrometryData

    Public Property AstrometryData() As Astrometry.AstrometryData
        Get
            Return aData
        End Get
        Set(ByVal Value As Astrometry.AstrometryData)
            aData = Value
        End Set
    End Property

    ''' <summary>
    ''' Unannotated baseline; Reset restores the screen from it, and RePaint and CropEnd read it.
    ''' </summary>
    Private imgClone As Bitmap

    Public Property Image() As Bitmap
        Get
            Return imgClone
        End Get
        Set(ByVal Value As Bitmap)
            ' The old on-screen bitmap is disposed. Value itself is then shown, and a separate
            ' clone becomes the baseline, so drawing on the screen image leaves the baseline
            ' untouched.
            If Not img.Image Is Nothing Then
                img.Image.Dispose()
            End If
            img.Image = Value
            imgClone = Value.Clone
        End Set
    End Property

    Private m_AstroMetryStatus As Boolean

    Public Property AstroMetryStatus() As Boolean
        Get
            Return m_AstroMetryStatus
        End Get
        Set(ByVal Value As Boolean)
            m_AstroMetryStatus = Value
        End Set
    End Property

    Private WithEvents m_FFTFrm As ImgFFTContainer

    Public WriteOnly Property FFTFrm() As ImgFFTContainer
        Set(ByVal Value As ImgFFTContainer)
            m_FFTFrm = Value
        End Set
    End Property

    ''' <summary>
    ''' Percent of actual size, so 100 means one display pixel per image pixel.
    ''' </summary>
    Private m_Zoom As Integer

    Public Property Zoom() As Integer
        Get
            Return m_Zoom
        End Get
        Set(ByVal Value As Integer)
            m_Zoom = Value
            If Not img.Image Is Nothing Then
                img.SizeMode = PictureBoxSizeMode.StretchImage
                ' StretchImage scales the picture to the resized box: an 800 by 600 image at zoom
                ' 50 becomes 400 by 300.
                img.Size = New Size(img.Image.Width * m_Zoom / 100, img.Image.Height * m_Zoom / 100)
                ' The form shrinks to the picture only when the parent form is larger; 30 pixels
                ' are added to the height for the caption.
                If Me.ParentForm.Width > img.Width Then Me.Width = img.Width
                If Me.ParentForm.Height > img.Height + 100 Then Me.Height = img.Height + 30
            End If
        End Set
    End Property

    Private _Crop As Boolean = False

    Public Property Crop() As Boolean
        Get
            Return _Crop
        End Get
        Set(ByVal Value As Boolean)
            _Crop = Value
        End Set
    End Property

    Private Sub ImgContainer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        aData = New Astrometry.AstrometryData
        ' Assigned directly, which skips the resize in the Zoom setter; the 35 extra pixels of
        ' height leave room for the caption.
        m_Zoom = 100
        If Not imgClone Is Nothing Then
            Me.Size = New Size(imgClone.Width, imgClone.Height + 35)
        End If
    End Sub

    Public Sub Reset()
        If Not imgClone Is Nothing Then
            ' A clone is shown so that later disposal of the on-screen bitmap cannot destroy the
            ' baseline.
            img.Image = imgClone.Clone
        End If
        img.Refresh()

    End Sub

    Public Sub SetImage()
        ' Makes whatever is on screen the new baseline; Reset then puts a separate copy back on
        ' screen.
        imgClone = img.Image
        Reset()
    End Sub

    Public Sub RePaint()
        Dim gra As Graphics
        Dim Img2 As Bitmap

        If imgClone Is Nothing Then Exit Sub
        ' With the astrometry menu unchecked, overlays are removed by restoring the baseline.
        If Not CType(Me.MdiParent, MainForm).mnAstrometry.Checked Then
            Reset()
            Exit Sub
        End If

        ' Drawing goes onto a copy, which is swapped in before the old bitmap is disposed, so the
        ' PictureBox never holds a disposed image.
        Img2 = img.Image.Clone
        gra = Graphics.FromImage(Img2)
        gra.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        gra.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim dr As DataRow
        Dim starPoint As Point
        Dim radious As Double
        For Each dr In aData.FoundStars.Rows
            ' Each found star gives a red circle at its radius, a yellow one at twice the radius,
            ' and a red centre pixel, all in image coordinates.
            starPoint = New Point(dr("LocalX"), dr("LocalY"))
            radious = dr("Radious")
            gra.DrawEllipse(Pens.Red, FindCircleRect(starPoint.X, starPoint.Y, radious))
            gra.DrawEllipse(Pens.Yellow, FindCircleRect(starPoint.X, starPoint.Y, radious * 2))
            Img2.SetPixel(starPoint.X, starPoint.Y, Color.Red)
        Next
        gra.Dispose()
        Dim oldImg As System.Drawing.Image = img.Image
        img.Image = Img2
        oldImg.Dispose()
        img.Refresh()

    End Sub

    Private Sub CropInit(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Both corners start at the pressed point in image pixels, so the first frame is a single
        ' point.
        _cropInitX = (e.X * 100) / m_Zoom
        _cropInitY = (e.Y * 100) / m_Zoom
        _cropEndX = _cropInitX
        _cropEndY = _cropInitY
        CropOn = True
    End Sub

    Private Sub CropMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not CropOn Then Exit Sub
        Dim gra As Graphics = img.CreateGraphics
        Dim sp As Point
        Dim wa As Point
        ' DrawReversibleFrame inverts screen pixels, so drawing the old frame again erases it
        ' before the frame for the new end corner is drawn.
        DrawFrame(gra, sp, wa)

        _cropEndX = (e.X * 100) / m_Zoom
        _cropEndY = (e.Y * 100) / m_Zoom
        DrawFrame(gra, sp, wa)

        gra.Dispose()

    End Sub

    Private _cropInitX As Integer
    Private _cropInitY As Integer
    Private _cropEndX As Integer
    Private _cropEndY As Integer
    Private CropOn As Boolean = False

    Private Sub DrawFrame(ByVal g As Graphics, ByRef sp As Point, ByRef wa As Point)

        ' The corners are scaled back to display pixels: start (10,20), end (40,5) at zoom 200
        ' give sp (20,10) and wa (61,31).
        sp = New Point(Math.Min(_cropInitX, _cropEndX) * m_Zoom / 100, Math.Min(_cropInitY, _cropEndY) * m_Zoom / 100)
        wa = New Point(Math.Abs(_cropEndX - _cropInitX) * m_Zoom / 100 + 1, Math.Abs(_cropEndY - _cropInitY) * m_Zoom / 100 + 1)
        ' AutoScrollPosition is negative when scrolled; the frame needs screen coordinates because
        ' DrawReversibleFrame draws on the screen.
        Dim Pu As New Point(sp.X + Me.AutoScrollPosition.X, sp.Y + Me.AutoScrollPosition.Y)
        Dim ps As Point = PointToScreen(Pu)

        ' With the example above, the title shows (10, 5) (30, 16), because CInt rounds halves to
        ' even.
        Text = "(" & CInt((sp.X * 100) / m_Zoom) & ", " & _
            CInt((sp.Y * 100) / m_Zoom) & ") " & _
            "(" & CInt((wa.X * 100) / m_Zoom) & ", " & _
            CInt((wa.Y * 100) / m_Zoom) & ") "

        Dim r As New Rectangle(ps.X, ps.Y, wa.X, wa.Y)
        ControlPaint.DrawReversibleFrame(r, Color.White, FrameStyle.Dashed)

    End Sub


    Private Sub CropEnd(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim gra As Graphics = img.CreateGraphics
        Dim sp As Point
        Dim wa As Point
        ' Erases the last frame, using the end corner stored by the last move.
        DrawFrame(gra, sp, wa)
        gra.Dispose()

        ' The rectangle is clamped so Clone stays inside the bitmap: on a 500-pixel-wide image
        ' with sp.X 450 and wa.X 80, the width becomes 50.
        sp.X = Math.Max((sp.X * 100) / m_Zoom, 0)
        sp.Y = Math.Max((sp.Y * 100) / m_Zoom, 0)
        wa.X = Math.Min(Math.Max((wa.X * 100) / m_Zoom, 1), imgClone.Width - sp.X)
        wa.Y = Math.Min(Math.Max((wa.Y * 100) / m_Zoom, 1), imgClone.Height - sp.Y)
        Dim NewImg As Bitmap = imgClone.Clone(New Rectangle(sp.X, sp.Y, wa.X, wa.Y), imgClone.PixelFormat)

        CropOn = False
        ' Crop mode ends after one selection, so the host must set Crop again for another.
        _Crop = False

        RaiseEvent NewImage(NewImg, "Nueva Imagen", Nothing)

    End Sub

    Private Sub mnEDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnEDF.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ' A minimum filter followed by a Gaussian blur over the whole image produces a new
            ' image. The Finally block restores the cursor even if a filter throws.
            Dim minf As New NetImgLib.Filters.MinMax(1.0F, 19, NetImgLib.Filters.MinMax.type.Minimum)
            Dim imnew As Bitmap = minf.Apply(imgClone)
            Dim blurf As New NetImgLib.Filters.GaussianBlur(30.0F, NetImgLib.Filters.ChannelFlag.ALL_CHANNELS, True, New Rectangle(0, 0, imnew.Width, imnew.Height))
            imnew = blurf.Apply(imnew)
            RaiseEvent NewImage(imnew, "EDF", Nothing)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
