' Shows one RGBImage in a form, lets the user zoom it, crop it, and run filter, geometry and
' arithmetic operations on it. The RGBImage setter and SetZoom keep the picture box's bitmap and
' size in step with the current image and zoom percentage. Mouse handlers switch between plain
' clicks and crop mode through the _Crop flag. A crop, a duplicate, or a result from the filter
' and arithmetic dialogs is not put back into this form: it goes out through the NewImage event so
' that whoever handles it can open the result in a new window.
Imports System.Drawing.Imaging
Imports CCDCatImgLib
Imports CCDCatImgLib.Astrometry
Public Class ImgContainer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pixel data the form owns. Setting the RGBImage property disposes the old instance, and
    ''' CloseImg disposes it when the form closes.
    ''' </summary>
    Dim _RGBImage As RGBImage
    Dim _title As String
    Dim _task As String
    Dim _id As Long
    ''' <summary>
    ''' In calibrate mode the image is always shown at 100% with AutoSize, the cursor is a cross,
    ''' and SetZoom and mouse-button zooming do nothing.
    ''' </summary>
    Dim _iscalibrate As Boolean
    ''' <summary>
    ''' Display scale as a percentage. Screen coordinates are divided by it to get image pixels: for
    ''' example, e.X = 150 at 50% gives pixel 300.
    ''' </summary>
    Dim m_Zoom As Integer
    ''' <summary>
    ''' Crop mode, armed by Crop() and cleared by CropEnd. While it is set, mouse events drive the
    ''' crop rectangle instead of raising ImgMouseDown or zooming.
    ''' </summary>
    Private _Crop As Boolean = False
    Private aData As CCDCatImgLib.Astrometry.AstrometryData
    Private m_AstroMetryStatus As Boolean
    Private cursorZoom As Cursor
    Dim cursorPick As Cursor
    ''' <summary>
    ''' Corners of the crop rectangle, held in image pixels rather than screen pixels so they stay
    ''' valid at any zoom.
    ''' </summary>
    Dim _cropInitX, _cropInitY, _cropEndX, _cropEndY As Integer
    ''' <summary>
    ''' True only between the mouse-down and mouse-up of a crop drag. CropMove ignores motion when
    ''' it is false.
    ''' </summary>
    Dim CropOn As Boolean = False
    ''' <summary>
    ''' Raised for every image produced from this one: crops, duplicates, and results forwarded from
    ''' the filter and arithmetic dialogs through CreateImage.
    ''' </summary>
    Public Event NewImage(ByRef NewImg As RGBImage, ByVal title As String, ByRef frm As ImgContainer)
    ''' <summary>
    ''' Passes the displayed bitmap, the form's astrometry data, and the click position already
    ''' converted to image pixels.
    ''' </summary>
    Public Event ImgMouseDown(ByVal img As Bitmap, ByRef AstData As AstrometryData, ByVal PosX As Integer, ByVal PosY As Integer)
    Property RGBImage() As RGBImage
        Get
            Return _RGBImage
        End Get
        Set(ByVal Value As RGBImage)
            ' A Nothing value is ignored, so the current image and bitmap stay as they are. The
            ' old image is disposed only when it is a different instance, which keeps assigning
            ' the same object from destroying it.
            If Value IsNot Nothing Then
                If _RGBImage IsNot Nothing Then
                    If _RGBImage IsNot Value Then
                        _RGBImage.Dispose()
                        _RGBImage = Nothing
                    End If
                End If
                _RGBImage = Value
                ' The picture box holds a separate bitmap rendered from the RGBImage. It must be
                ' disposed and rebuilt on every change, or the display keeps showing the old
                ' pixels.
                If img.Image IsNot Nothing Then
                    img.Image.Dispose()
                    img.Image = Nothing
                End If
                img.Image = _RGBImage.ToBitmap()
                If _iscalibrate Then
                    m_Zoom = 100
                    img.SizeMode = PictureBoxSizeMode.AutoSize
                Else
                    Dim toZoom As Double
                    ' Large images are fitted into 750x550 and rounded to a multiple of 10%. For
                    ' example, a 2000x1000 image gives min(0.375, 0.55) = 0.375, then Round(3.75)
                    ' * 10 = 40%.
                    If _RGBImage.Width > 750 Or _RGBImage.Height > 550 Then
                        toZoom = Math.Min(750 / _RGBImage.Width, 550 / _RGBImage.Height)
                        m_Zoom = CType(Math.Round(toZoom * 10) * 10, Integer)
                    Else
                        m_Zoom = 100
                    End If
                    SetZoom()
                End If

            End If
        End Set
    End Property

    Property Title() As String
        Get
            Return Me._title
        End Get
        Set(ByVal Value As String)
            Me._title = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as a String but stored as a Long. A value that cannot convert to a number fails when
    ''' it is assigned.
    ''' </summary>
    Property Id() As String
        Get
            Return Me._id
        End Get
        Set(ByVal Value As String)
            Me._id = Value
        End Set
    End Property

    ''' <summary>
    ''' Switching mode changes only the cursor. It does not reapply the zoom to the current image.
    ''' </summary>
    Property IsCalibrate() As Boolean
        Get
            Return Me._iscalibrate
        End Get
        Set(ByVal Value As Boolean)
            Me._iscalibrate = Value
            If Me._iscalibrate Then
                img.Cursor = cursorPick
            Else
                img.Cursor = cursorZoom
            End If
        End Set
    End Property

    Property Zoom() As Integer
        Get
            Return Me.m_Zoom
        End Get
        Set(ByVal Value As Integer)
            ' Calls SetZoom, which has no effect in calibrate mode.
            m_Zoom = Value
            SetZoom()
        End Set
    End Property

    Private Sub ImgContainer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim inWidth, inHeight As Integer
        ' Sizing runs only when an image was assigned before the form loads. The extra 35 pixels
        ' of height leave room for the title bar so the whole picture box fits.
        If Not Me._RGBImage Is Nothing Then
            aData = New AstrometryData()
            Me.m_AstroMetryStatus = False
            SetZoom()
            inWidth = img.Width
            inHeight = img.Height + 35
            Me.Size = New Size(inWidth, inHeight)
        End If
        ' The zoom cursor is read from a resource embedded in the executing assembly. The Load
        ' handler must run before the IsCalibrate setter's cursor choice has a real cursor to
        ' apply.
        cursorZoom = New Cursor(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CCDCat.MAGNIFY.CUR"))
        cursorPick = Cursors.Cross
        If Me._iscalibrate Then
            img.Cursor = cursorPick
        Else
            img.Cursor = cursorZoom
        End If

    End Sub

    Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img.MouseDown
        If _Crop = False Then
            ' Mouse coordinates are in zoomed display space, so they are scaled back by 100 /
            ' m_Zoom before the event is raised.
            RaiseEvent ImgMouseDown(img.Image, aData, (e.X * 100) / m_Zoom, (e.Y * 100) / m_Zoom)
        Else
            CropInit(e)
        End If
    End Sub

    Private Function ProcessPoint(ByVal PosX As Integer, ByVal PosY As Integer) As Boolean
        Dim r As Integer = 20
        Dim IsStar As Boolean
        Dim RadLum As Integer = 50
        Dim RadDet As Integer = 5
        Dim _aData As AstrometryData = New AstrometryData()
        General.AstroUtils.FindStarInZone(New Point(PosX, PosY), RadDet, Me.RGBImage, _aData.FoundStars, RadLum)
        IsStar = _aData.FoundStars.Rows.Count > 0
        If IsStar Then
            Dim g As Graphics
            Dim vv As DataView

            g = Graphics.FromImage(img.Image)
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            vv = _aData.FoundStars.DefaultView()
            Dim center As Point
            Dim pul As Point
            Dim pbr As Point
            Dim Radious As Integer
            center = New Point(vv(0)("LocalX"), vv(0)("LocalY"))
            pul = New Point(vv(0)("pULX"), vv(0)("pULY"))
            pbr = New Point(vv(0)("pBRX"), vv(0)("pBRY"))
            Radious = vv(0)("Radious")
            g.DrawEllipse(Drawing.Pens.Red, General.FindCircleRect(center.X, center.Y, Radious))
            g.DrawEllipse(Drawing.Pens.Yellow, General.FindCircleRect(center.X, center.Y, Radious * 2))
            CType(img.Image, Bitmap).SetPixel(center.X, center.Y, Drawing.Color.Red)
            g.Dispose()
            vv = Nothing
        End If
        Return IsStar
    End Function

    ''' <summary>
    ''' Mouse moves matter only during a crop. Otherwise the handler does nothing.
    ''' </summary>
    Private Sub img_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img.MouseMove
        If _Crop Then
            CropMove(e)
        End If
    End Sub

    Private Sub img_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img.MouseUp
        If _Crop Then
            CropEnd(e)
        Else
            ' Outside crop mode, left button zooms out and right button zooms in by 10 percentage
            ' points. The zoom stays within 10% to 1000%, and calibrate mode and an empty picture
            ' box are excluded.
            If Not _iscalibrate And Not img.Image Is Nothing Then
                If (e.Button = Windows.Forms.MouseButtons.Right And m_Zoom < 1000) Or (e.Button = Windows.Forms.MouseButtons.Left And m_Zoom > 10) Then
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        m_Zoom -= 10
                    ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                        m_Zoom += 10
                    Else : Exit Sub
                    End If
                    img.SizeMode = PictureBoxSizeMode.StretchImage
                    img.Size = New Size(img.Image.Width * m_Zoom / 100, img.Image.Height * m_Zoom / 100)
                    ' The child form is shrunk to the image only while the parent is larger, so a
                    ' big image leaves the form at its size and the user scrolls instead.
                    If Me.ParentForm.Width > img.Width Then Me.Width = img.Width
                    If Me.ParentForm.Height > img.Height + 100 Then Me.Height = img.Height + 30
                    Me.Text = _title + " (" + m_Zoom.ToString + "%)"
                End If
            End If
        End If
    End Sub

#Region "CropImg"
    ''' <summary>
    ''' Starts the drag with a zero-size rectangle at the click point, converted to image pixels.
    ''' </summary>
    Private Sub CropInit(ByVal e As System.Windows.Forms.MouseEventArgs)
        _cropInitX = (e.X * 100) / m_Zoom
        _cropInitY = (e.Y * 100) / m_Zoom
        _cropEndX = _cropInitX
        _cropEndY = _cropInitY
        CropOn = True
    End Sub

    ''' <summary>
    ''' DrawFrame uses reversible XOR drawing. The first call erases the frame drawn on the previous
    ''' move, and the second draws it at the new end point. Changing this order leaves trails on
    ''' screen.
    ''' </summary>
    Private Sub CropMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If CropOn Then
            Dim g As Graphics
            Dim st As Point
            Dim wa As Point
            g = img.CreateGraphics()
            DrawFrame(g, st, wa)
            _cropEndX = (e.X * 100) / m_Zoom
            _cropEndY = (e.Y * 100) / m_Zoom
            DrawFrame(g, st, wa)
            g.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns the rectangle's top-left corner (sp) and size (wa) in display pixels through the
    ''' ByRef arguments. The +1 on the size means a click with no drag still gives a one-pixel
    ''' frame.
    ''' </summary>
    Private Sub DrawFrame(ByVal g As Graphics, ByRef sp As Point, ByRef wa As Point)
        sp = New Point(Math.Min(_cropInitX, _cropEndX) * m_Zoom / 100, Math.Min(_cropInitY, _cropEndY) * m_Zoom / 100)
        wa = New Point(Math.Abs(_cropEndX - _cropInitX) * m_Zoom / 100 + 1, Math.Abs(_cropEndY - _cropInitY) * m_Zoom / 100 + 1)
        ' DrawReversibleFrame draws in screen coordinates, so the point is offset by the scroll
        ' position and mapped to the screen.
        Dim p As Point = Me.PointToScreen(New Point(sp.X + Me.AutoScrollPosition.X, _
                                        sp.Y + Me.AutoScrollPosition.Y))
        ' While dragging, the title shows the rectangle's origin and size converted back to image
        ' pixels.
        Me.Text = "(" & (CType((sp.X * 100) / m_Zoom, Integer)).ToString & ", " & (CType((sp.Y * 100) / m_Zoom, Integer)).ToString & ") " & _
                    "(" & (CType((wa.X * 100) / m_Zoom, Integer)).ToString & ", " & (CType((wa.Y * 100) / m_Zoom, Integer)).ToString & ") "


        Dim r As New Rectangle(p.X, p.Y, wa.X, wa.Y)
        ControlPaint.DrawReversibleFrame(r, Color.White, FrameStyle.Dashed)
    End Sub

    Private Sub CropEnd(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Drawing the frame one more time erases the last one left by CropMove. The same call also
        ' returns the final rectangle in display pixels.
        Dim g As Graphics = img.CreateGraphics()

        Dim sp As Point
        Dim wa As Point
        DrawFrame(g, sp, wa)
        Dim _RGB As RGBImage
        g.Dispose()
        ' Clamps the rectangle to the image. For example, on a 400-wide image, sp.X = 350 with
        ' wa.X = 100 becomes width 50. A click without a drag keeps one pixel at any zoom.
        sp.X = Math.Max(((sp.X * 100) / m_Zoom), 0)
        sp.Y = Math.Max(((sp.Y * 100) / m_Zoom), 0)
        wa.X = Math.Min(Math.Max(((wa.X * 100) / m_Zoom), 1), _RGBImage.Width - sp.X)
        wa.Y = Math.Min(Math.Max(((wa.Y * 100) / m_Zoom), 1), _RGBImage.Height - sp.Y)
        ' The crop is a clone, so the image in this form is unchanged. The new image goes out
        ' through NewImage with no target form.
        _RGB = _RGBImage.Clone(New Rectangle(sp.X, sp.Y, wa.X, wa.Y))
        CropOn = False
        _Crop = False

        RaiseEvent NewImage(_RGB, "Nueva Imagen", Nothing)

        ' Restores the cursor and title that crop mode replaced.
        If Me._iscalibrate Then
            img.Cursor = cursorPick
        Else
            img.Cursor = cursorZoom
        End If
        Me.Text = _title + " (" + m_Zoom.ToString + "%)"
    End Sub
#End Region

    Private Sub mnDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnDuplicate.Click
        CopyImage()
    End Sub

    Private Sub mnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnClose.Click
        Me.Close()
    End Sub

    Private Sub ImgContainer_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        CloseImg()
    End Sub

    Private Sub mnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSave.Click
        SaveFile()
    End Sub

#Region "Image Functions"
    Public Sub SaveFile()
        ' The form title is replaced by the string that Save returns.
        Me.Text = Me._RGBImage.Save(Me.Title)
    End Sub

    Public Sub CopyImage()
        Dim NewImg As RGBImage = Me._RGBImage.Clone()
        RaiseEvent NewImage(NewImg, "Nueva Imagen", Nothing)
    End Sub

    ''' <summary>
    ''' Runs from the Closing handler, so the pixel data is released whenever the form closes.
    ''' </summary>
    Public Sub CloseImg()
        If Not _RGBImage Is Nothing Then
            Me._RGBImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Handler attached to the NewImage events of the Filtros and ImgMath dialogs. It re-raises
    ''' their result as this form's own NewImage, so listeners only need to subscribe to the image
    ''' form.
    ''' </summary>
    Public Sub CreateImage(ByRef NewImg As RGBImage, ByVal title As String, ByRef frm As ImgContainer)
        RaiseEvent NewImage(NewImg, title, frm)
    End Sub

#End Region

#Region "Filter Functions (para añadir más filtros deberán ser añadidos aquí)"

    Private Sub mnUnsharp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnUnsharp.Click
        ApplyFilter(Filtros.FilterType.UnSharp)
    End Sub

    Private Sub mnBlur_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnBlur.Click
        ApplyFilter(Filtros.FilterType.Blur)
    End Sub

    Private Sub mnAutoFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAutoFlat.Click
        ApplyFilter(Filtros.FilterType.Vigneting)
    End Sub

    Private Sub mnGamma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnGamma.Click
        ApplyFilter(Filtros.FilterType.Gamma)
    End Sub

    Private Sub mnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnColor.Click
        ApplyFilter(Filtros.FilterType.BrightnessContrast)
    End Sub

    Private Sub mnConvolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnConvolution.Click
        ApplyFilter(Filtros.FilterType.Convolution)
    End Sub

    Private Sub mnMinMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMinMax.Click
        ApplyFilter(Filtros.FilterType.MinMax)
    End Sub

    Private Sub mnMedian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMedian.Click
        ApplyFilter(Filtros.FilterType.Median)
    End Sub

    Private Sub mnSigmaClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSigmaClip.Click
        ApplyFilter(Filtros.FilterType.SigmaClipping)
    End Sub

    Private Sub mnInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnInvert.Click
        Invert()
    End Sub

    ''' <summary>
    ''' Builds a new inverted image and then replaces the current one through the property setter,
    ''' which re-renders the bitmap and recomputes the fit zoom.
    ''' </summary>
    Public Sub Invert()
        Dim Inv As New Filters.Invert()
        Dim InvImg As RGBImage
        InvImg = Inv.Apply(Me._RGBImage)
        Me._RGBImage.Dispose()
        Me.RGBImage = InvImg
    End Sub

    Private Sub mnHistoStretch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnHistoStretch.Click
        HistoStretch()
    End Sub

    ''' <summary>
    ''' Changes the image in place and re-renders only the bitmap. Zoom and picture box size stay as
    ''' they are because the dimensions do not change.
    ''' </summary>
    Public Sub HistoStretch()
        _RGBImage.HistoStretch()
        img.Image.Dispose()
        img.Image = _RGBImage.ToBitmap()
    End Sub

    Private Sub mnSubMedian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSubMedian.Click
        SubMedian()
    End Sub

    Public Sub SubMedian()
        _RGBImage.SubstractMedian()
        img.Image.Dispose()
        img.Image = _RGBImage.ToBitmap()
    End Sub

    Private Sub mnSubMean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSubMean.Click
        SubMean()
    End Sub

    Public Sub SubMean()
        _RGBImage.SubstractMean()
        img.Image.Dispose()
        img.Image = _RGBImage.ToBitmap()
    End Sub

    Private Sub mnNormalize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnNormalize.Click
        Normalize()
    End Sub

    Public Sub Normalize()
        _RGBImage.Normalize()
        img.Image.Dispose()
        img.Image = _RGBImage.ToBitmap()
    End Sub

    Private Sub mnEQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnEQ.Click
        ApplyFilter(Filtros.FilterType.Histogram)
    End Sub

    Private Sub mnCurve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCurve.Click
        ApplyFilter(Filtros.FilterType.Curves)
    End Sub

    Private Sub mnRGBLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnRGBLevels.Click
        ApplyFilter(Filtros.FilterType.ColorBalance)
    End Sub

    ''' <summary>
    ''' The dialog gets this form through ImageFrm so it can read the current image. It runs
    ''' modally, and any image it produces returns through CreateImage.
    ''' </summary>
    Public Sub ApplyFilter(ByVal filter As Filtros.FilterType)

        If Not _RGBImage Is Nothing Then
            Dim chldf As Filtros = New Filtros()
            ' aplicar filtro a la imagen de RGBImage
            chldf.ImageFrm = Me
            chldf.DoFilter = filter
            chldf.TopMost = True
            AddHandler chldf.NewImage, AddressOf CreateImage
            chldf.ShowDialog()
        End If
    End Sub

#End Region

#Region "Astrometry Functions"
    Private Sub mnARDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnARDC.Click
        IdStars()
    End Sub

    ''' <summary>
    ''' Opens the star identification dialog only under both checks shown, and only when
    ''' m_AstroMetryStatus is True. It shares this form's AstrometryData with the dialog.
    ''' </summary>
    Private Sub IdStars()
        If Not Me.ActiveMdiChild Is Nothing Then
            If Me.ActiveMdiChild.Name() = "ImgContainer" Then
                If Me.m_AstroMetryStatus = True Then
                    Me.mnAstrometry.Checked = Me.m_AstroMetryStatus
                    Dim IdStarFrm As New IdStars()
                    IdStarFrm.ImageFrm = Me
                    IdStarFrm.AstroData = Me.aData
                    IdStarFrm.ShowInTaskbar = False
                    IdStarFrm.ShowDialog()
                End If
            End If
        End If
    End Sub


#End Region

#Region "Geometry Funtions"
    Private Sub mnHFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnHFlip.Click
        HFlip()
    End Sub

    ''' <summary>
    ''' Like the other flips and rotations, runs a RotateFlip filter into a new image and replaces
    ''' the current one through the setter. Rotations therefore also refit the zoom to the new width
    ''' and height.
    ''' </summary>
    Public Sub HFlip()
        If Not _RGBImage Is Nothing Then
            Dim Fl As New Filters.RotateFlip()
            Fl.RotateFlipMethod = Filters.RotateFlip.RotateFlipType.RotateNoneFlipX
            Dim FlImg As RGBImage
            FlImg = Fl.Apply(Me._RGBImage)
            Me._RGBImage.Dispose()
            Me.RGBImage = FlImg
        End If
    End Sub

    Private Sub mnVFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnVFlip.Click
        VFlip()
    End Sub

    Public Sub VFlip()
        If Not _RGBImage Is Nothing Then
            Dim Fl As New Filters.RotateFlip()
            Fl.RotateFlipMethod = Filters.RotateFlip.RotateFlipType.RotateNoneFlipY
            Dim FlImg As RGBImage
            FlImg = Fl.Apply(Me._RGBImage)
            Me._RGBImage.Dispose()
            Me.RGBImage = FlImg
        End If
    End Sub

    Private Sub mnRezise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnRezise.Click
        Rezise()
    End Sub

    ''' <summary>
    ''' The dialog returns scale factors, not pixel sizes. For example, a 1000-pixel-wide image with
    ''' ScaleWidth 0.5 becomes 500 wide. The resample method is the index of the item selected in
    ''' the dialog's combo box.
    ''' </summary>
    Public Sub Rezise()
        If Not _RGBImage Is Nothing Then
            Dim NewSize As Resize
            NewSize = New Resize()
            NewSize.ImgHeight = _RGBImage.Height
            NewSize.ImgWidth = _RGBImage.Width
            If NewSize.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim newHeight As Integer = _RGBImage.Height * NewSize.ScaleHeight
                Dim newWidth As Integer = _RGBImage.Width * NewSize.ScaleWidth
                Dim resizer As CCDCatImgLib.Filters.Resize = New CCDCatImgLib.Filters.Resize(newWidth, newHeight)
                resizer.Method = NewSize.cResampleMethod.SelectedIndex
                ' Assigns the field directly instead of using the setter, so the bitmap is rebuilt
                ' by hand and Zoom is reset to 100% to resize the picture box.
                Me._RGBImage = resizer.Apply(Me._RGBImage)
                If img.Image IsNot Nothing Then img.Image.Dispose()
                img.Image = Me._RGBImage.ToBitmap()
                Me.Zoom = 100
            End If
            NewSize.Dispose()
        End If
    End Sub

    Private Sub mnCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCrop.Click
        Crop()
    End Sub

    ''' <summary>
    ''' Only arms crop mode. The rectangle is taken from the next mouse-down, drag and mouse-up on
    ''' the picture box.
    ''' </summary>
    Public Sub Crop()
        If Not _RGBImage Is Nothing Then
            _Crop = True
            img.Cursor = cursorPick
        End If
    End Sub

    Private Sub mn90Right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mn90Right.Click
        Rot90Right()
    End Sub

    Public Sub Rot90Right()
        If Not Me._RGBImage Is Nothing Then
            Dim Flip As New CCDCatImgLib.Filters.RotateFlip()
            Flip.RotateFlipMethod = Filters.RotateFlip.RotateFlipType.Rotate90FlipNone
            Dim FlipImg As RGBImage = Flip.Apply(Me._RGBImage)
            Me._RGBImage.Dispose()
            Me.RGBImage = FlipImg
        End If
    End Sub

    Private Sub mn90Left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mn90Left.Click
        Rot90Left()
    End Sub

    Public Sub Rot90Left()
        If Not Me._RGBImage Is Nothing Then
            Dim Flip As New CCDCatImgLib.Filters.RotateFlip()
            Flip.RotateFlipMethod = Filters.RotateFlip.RotateFlipType.Rotate270FlipNone
            Dim FlipImg As RGBImage = Flip.Apply(Me._RGBImage)
            Me._RGBImage.Dispose()
            Me.RGBImage = FlipImg
        End If
    End Sub

    Private Sub mn180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mn180.Click
        Rot180()
    End Sub

    Public Sub Rot180()
        If Not Me._RGBImage Is Nothing Then
            Dim Flip As New CCDCatImgLib.Filters.RotateFlip()
            Flip.RotateFlipMethod = Filters.RotateFlip.RotateFlipType.Rotate180FlipNone
            Dim FlipImg As RGBImage
            FlipImg = Flip.Apply(Me._RGBImage)
            Me._RGBImage.Dispose()
            Me.RGBImage = FlipImg
        End If
    End Sub

    Private Sub mnCustomRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCustomRotate.Click
        CustomRotate()
    End Sub

    Public Sub CustomRotate()
        If Not Me._RGBImage Is Nothing Then
            Dim RRot As New Rotate()
            If RRot.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim angle As Double
                ' Direction gives the sign of the angle entered in the dialog.
                angle = RRot.Direction * Convert.ToDouble(RRot.NAngulo.Value)
                Dim rotateFilter As CCDCatImgLib.Filters.Rotate = New CCDCatImgLib.Filters.Rotate()
                ' The fill color is passed in B, G, R order and scaled to 0–1. For example, R=255,
                ' G=128, B=0 gives {0, 0.502, 1}.
                rotateFilter.FillColor = New Single() {Convert.ToSingle(RRot.bkColor.ForeColor.B / 255), _
                                                 Convert.ToSingle(RRot.bkColor.ForeColor.G / 255), _
                                                 Convert.ToSingle(RRot.bkColor.ForeColor.R / 255)}
                rotateFilter.KeepSize = RRot.chkKeepSize.Checked
                rotateFilter.Angle = CType(angle, Single)
                rotateFilter.Method = RRot.InterpolationMethod
                Dim NewImg As RGBImage = rotateFilter.Apply(Me._RGBImage)
                Me._RGBImage.Dispose()
                Me.RGBImage = NewImg
            End If
            RRot.Dispose()
        End If
    End Sub

#End Region

#Region "Sample and ADU functions CCDCatDPP"
    Private Sub cmdBinning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBinning.Click
        Binning()
    End Sub

    ''' <summary>
    ''' Forces 100% AutoSize display before the dialog opens, and re-renders the bitmap whether or
    ''' not the dialog is confirmed.
    ''' </summary>
    Public Sub Binning()
        If Not Me.RGBImage Is Nothing Then
            m_Zoom = 100
            img.SizeMode = PictureBoxSizeMode.AutoSize
            Dim BinningVal As frmBinning = New frmBinning()
            BinningVal.ImageForm = Me
            If BinningVal.ShowDialog() = DialogResult.OK Then
                ' The dialog supplies the binning size and the divisor applied to the binned
                ' values.
                Dim Bin As CCDCatImgLib.Filters.Binning = New Filters.Binning(BinningVal.BinningDim, CType(BinningVal.BinningDivisor, Single))
                Dim BinImg As RGBImage = CType(Me.RGBImage.Clone(), RGBImage)
                BinImg = Bin.Apply(Me._RGBImage)
                Me._RGBImage.Dispose()
                Me._RGBImage = BinImg
            End If
            If Not img.Image Is Nothing Then img.Image.Dispose()
            img.Image = Me._RGBImage.ToBitmap()
            BinningVal.Dispose()
        End If
    End Sub
#End Region

    Private Sub cmdDDP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDDP.Click
        ApplyFilter(Filtros.FilterType.DDP)
    End Sub

#Region "Image Arith"
    Private Sub mnImgOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnImgOP.Click
        ImgOp()
    End Sub

    ''' <summary>
    ''' The arithmetic dialog gets this form and the MDI parent, and any result it produces returns
    ''' through CreateImage.
    ''' </summary>
    Public Sub ImgOp()
        If Not Me._RGBImage Is Nothing Then
            Dim ImgArith As ImgMath = New ImgMath()
            ImgArith.ImageFrm = Me
            ImgArith.TopMost = True
            ImgArith.MForm = Me.ParentForm
            AddHandler ImgArith.NewImage, AddressOf CreateImage
            ImgArith.ShowDialog()
        End If
    End Sub

#End Region

    Private Sub ImgContainer_MouseWheel(ByVal sender As Object, _
        ByVal e As MouseEventArgs) Handles MyBase.MouseWheel

        If Not img.Image Is Nothing Then
            ' One standard wheel notch (Delta 120) changes zoom by 10 points. The same 10%–1000%
            ' limits as the mouse-button zoom apply.
            If (e.Delta > 0 And m_Zoom < 1000) Or (e.Delta < 0 And m_Zoom > 10) Then
                m_Zoom += e.Delta / 12
                SetZoom()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stretches the picture box to the image size times m_Zoom / 100. For example, an 800x600
    ''' bitmap at 50% gives a 400x300 box. In calibrate mode nothing changes, because the image
    ''' there stays at 100% AutoSize.
    ''' </summary>
    Private Sub SetZoom()
        If Not _iscalibrate Then
            img.SizeMode = PictureBoxSizeMode.StretchImage
            img.Size = New Size(img.Image.Width * m_Zoom / 100, img.Image.Height * m_Zoom / 100)
            If Me.ParentForm.Width > img.Width Then Me.Width = img.Width

            If Me.ParentForm.Height > img.Height + 100 Then Me.Height = img.Height + 30
            Me.Text = _title + " (" + m_Zoom.ToString + "%)"
        End If

    End Sub

End Class
