''' <summary>
''' Calibrates and aligns a series of CCD frames, then stacks them into an averaged image shown in a
''' separate ImgContainer viewer. Dark, flat, dark-flat and bias lists are each averaged into a
''' master frame, and the masters are combined into a subtraction frame and a divisor frame that
''' ComposeImage applies to every frame it loads. Alignment starts from cmdCalibrate_Click and
''' continues with clicks in the viewer, routed through SelectStar. Correlation alignment shifts
''' frames by an FFT correlation peak; two-star alignment collects star positions over two passes
''' (Pasada 1, then 2) into RotateInfo before RotateImages rotates and shifts each frame. Every
''' method sums the frames into a running stack that EndStack averages or sigma-clips, working from
''' OUT files saved in an "out" folder when clipping is enabled.
''' </summary>
Public Class FRRegistration

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Dim XZoom As Integer
    Dim YZoom As Integer
    Dim XX As Integer
    Dim YY As Integer
    Dim imagen As CCDCatImgLib.RGBImage
    Dim imgMasterDark As CCDCatImgLib.RGBImage
    Dim imgMasterBias As CCDCatImgLib.RGBImage
    Dim imgMasterDarkFlat As CCDCatImgLib.RGBImage
    Dim imgMasterFlat As CCDCatImgLib.RGBImage
    ''' <summary>
    ''' Subtraction frame that ComposeImage applies when chkDark is checked; CalcCalibrateImages
    ''' rebuilds it from the master frames.
    ''' </summary>
    Dim imgResta As CCDCatImgLib.RGBImage
    ''' <summary>
    ''' Divisor frame that ComposeImage applies when chkFlat is checked; CalcCalibrateImages builds
    ''' it from the master flat and normalizes it.
    ''' </summary>
    Dim imgDivisor As CCDCatImgLib.RGBImage
    ''' <summary>
    ''' Set by every control that changes the calibration inputs, so the next ComposeImage call
    ''' rebuilds imgResta and imgDivisor before using them.
    ''' </summary>
    Dim CalibChanges As Boolean
    ''' <summary>
    ''' Raw sum of the aligned frames from the last stack, kept before any division so
    ''' CalcStackImage and the sigma handlers can divide or clip it again.
    ''' </summary>
    Dim imgStack As CCDCatImgLib.RGBImage
    ''' <summary>
    ''' True once a stack has been completed; CalcStackImage does nothing before that.
    ''' </summary>
    Dim bStack As Boolean
    ''' <summary>
    ''' True only when the current stack wrote its OUT*.TIF files, which the sigma-rejection
    ''' handlers need in order to reload the frames.
    ''' </summary>
    Dim bSaved As Boolean

    Dim bPikBkGrd As Boolean
    Dim bClearBkGrd As Boolean
    Dim BkGrdC As Color

    Private Const Pi2 As Double = 2.0 * Math.PI
    ''' <summary>
    ''' List of frameInfo entries for two-star alignment; entry 0 belongs to the base frame because
    ''' both star passes begin on the base frame.
    ''' </summary>
    Dim RotateInfo As ArrayList

    ''' <summary>
    ''' Index in lstImage of the base frame that the other frames are aligned to.
    ''' </summary>
    Dim idxBase As Integer
    ''' <summary>
    ''' Alignment pass: 0 means no alignment in progress, 1 means the first reference star is being
    ''' picked, 2 means the second star is being picked.
    ''' </summary>
    Dim Pasada As Integer = 0
    ''' <summary>
    ''' Number of frames in the last stack; SigmaClipping reads OUT0 through OUT(N-1).
    ''' </summary>
    Dim N As Integer


    ''' <summary>
    ''' Alignment methods, in the same order as the entries of slcMethod, so its SelectedIndex maps
    ''' directly to a member.
    ''' </summary>
    Private Enum alignMethods
        TwoStarsAuto
        TwoStarsManual
        Correlate
    End Enum

    ''' <summary>
    ''' Star positions found in one frame. Star2 stays Nothing until the second pass finds a star
    ''' there, and Pendiente is the slope dy/dx of the line from Star1 to Star2.
    ''' </summary>
    Private Class frameInfo
        Public iDFrame As Integer
        Public Star1 As CCDCatImgLib.FloatPoint
        Public Star2 As CCDCatImgLib.FloatPoint
        Public Pendiente As Single
    End Class

    ''' <summary>
    ''' Raised when no viewer is open; frmImg is passed ByRef so the handler can return the
    ''' ImgContainer it created, which TestForm then stores in m_ImageFrm.
    ''' </summary>
    Event NewImage(ByRef NewImg As CCDCatImgLib.RGBImage, ByVal title As String, ByRef frmImg As ImgContainer)

    ''' <summary>
    ''' Viewer window shared by every preview and stack; its ImgMouseDown event drives the alignment
    ''' clicks, and its RGBImage holds the composed frame that star finding and correlation read.
    ''' </summary>
    Dim WithEvents m_ImageFrm As ImgContainer


    Dim FImg As ImgContainer
    ''' <summary>
    ''' Side of the square FFT correlation window in pixels, refreshed from FFTSize before each
    ''' alignment.
    ''' </summary>
    Dim FDim As Integer = 128

    Dim alignMethod As alignMethods = alignMethods.TwoStarsAuto
    Public WriteOnly Property workPath() As String
        Set(ByVal Value As String)
            m_workPath = Value
        End Set
    End Property

    Dim m_workPath As String = ""
    ''' <summary>
    ''' The "out" subfolder beside the base frame, where stacking saves the aligned frames as
    ''' OUT0.TIF, OUT1.TIF and so on.
    ''' </summary>
    Dim tmpLocalPath As String

    ''' <summary>
    ''' Resets all alignment and stacking state and sets up the five file lists and the option
    ''' controls.
    ''' </summary>
    Private Sub FRRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        XZoom = 10
        YZoom = 10

        bPikBkGrd = False
        bClearBkGrd = False
        CalibChanges = False
        BkGrdC = Color.Black
        Pasada = 0
        bStack = False

        lstImage.View = View.Details
        ' The second column has width 0, so the full file path is kept out of sight in
        ' SubItems(1), which every loader in the form reads.
        lstImage.Columns.Add("Cuadro", lstImage.Width - 4, HorizontalAlignment.Left)
        lstImage.Columns.Add("Path", 0, HorizontalAlignment.Left)

        lstDark.View = View.Details
        lstDark.Columns.Add("Cuadro", lstImage.Width - 4, HorizontalAlignment.Left)
        lstDark.Columns.Add("Path", 0, HorizontalAlignment.Left)

        lstFlat.View = View.Details
        lstFlat.Columns.Add("Cuadro", lstImage.Width - 4, HorizontalAlignment.Left)
        lstFlat.Columns.Add("Path", 0, HorizontalAlignment.Left)

        lstDarkFlat.View = View.Details
        lstDarkFlat.Columns.Add("Cuadro", lstImage.Width - 4, HorizontalAlignment.Left)
        lstDarkFlat.Columns.Add("Path", 0, HorizontalAlignment.Left)

        lstBias.View = View.Details
        lstBias.Columns.Add("Cuadro", lstImage.Width - 4, HorizontalAlignment.Left)
        lstBias.Columns.Add("Path", 0, HorizontalAlignment.Left)
        BarStack.Minimum = 1
        slcMethod.Items.Clear()
        slcMethod.Items.Add("Dos estrellas automático")
        slcMethod.Items.Add("Dos estrellas manual")
        slcMethod.Items.Add("Correlación")
        ' Correlation is the default method; setting SelectedIndex also raises
        ' slcMethod_SelectedIndexChanged, which picks the options group to show.
        slcMethod.SelectedIndex = 2
        alignMethod = alignMethods.Correlate
        chkFFT128.Checked = True
        ' Both option groups share one position because slcMethod_SelectedIndexChanged makes only
        ' one of them visible at a time.
        gStarOptions.Location = New Point(15, 79)
        gCorrelationSize.Location = New Point(15, 79)
        ' Index 0 selects 2x2 binning; the change event sets _BinningDim to 2 and the divisor to
        ' 4.
        cBinning.SelectedIndex = 0

        WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Releases the viewer's bitmap and closes the viewer together with this form.
    ''' </summary>
    Private Sub FRRegistration_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not m_ImageFrm Is Nothing Then
            If Not m_ImageFrm.img.Image Is Nothing Then
                m_ImageFrm.img.Image.Dispose()
            End If
            m_ImageFrm.Close()
        End If

    End Sub
    ''' <summary>
    ''' Applies the cursor to this form and to the viewer, so the busy cursor shows wherever the
    ''' user is pointing.
    ''' </summary>
    Private Sub SetCursor(ByVal c As Cursor)
        Me.Cursor = c
        If Not m_ImageFrm Is Nothing Then m_ImageFrm.Cursor = c
    End Sub
    ''' <summary>
    ''' Starts alignment on the selected frame, which becomes the base frame. The two-star methods
    ''' reset RotateInfo and enter pass 1; correlation only records the base index. Each then waits
    ''' for a click in the viewer, which SelectStar handles.
    ''' </summary>
    Private Sub cmdCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalibrate.Click

        If lstImage.SelectedIndices.Count > 0 Then
            Select Case slcMethod.SelectedIndex
                Case 0
                    alignMethod = alignMethods.TwoStarsAuto
                    InitStarsBase()
                    ShowImage()
                    MsgBox("Selección automática." & vbCrLf _
                    & "Seleccione la primera estrella de referencia.")


                Case 1
                    alignMethod = alignMethods.TwoStarsManual
                    InitStarsBase()
                    ShowImage()
                    MsgBox("Selección manual." & vbCrLf _
                    & "Seleccione en cada cuadro la primera estrella de referencia.")


                Case 2
                    alignMethod = alignMethods.Correlate
                    idxBase = lstImage.SelectedIndices(0)
                    Pasada = 1
                    ShowImage()

                    MsgBox("Seleccione una zona de referencia.")
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Correlation alignment. An FDim square from the base frame, centred on the click, is
    ''' cross-correlated with the same square of every other frame; each frame is shifted by the
    ''' peak offset and added to a running sum, which is previewed after each frame and finished by
    ''' EndStack.
    ''' </summary>
    Private Sub CorrelateImages(ByVal x As Integer, ByVal y As Integer)

        Dim idxSel As Integer
        Dim bAdd As Boolean
        If lstImage.SelectedItems.Count = 0 Then Return
        SetCursor(Cursors.WaitCursor)

        idxSel = lstImage.SelectedItems.Item(0).Index

        bAdd = chkSaveCalImages.Checked
        If bAdd = True Or chkSigmaReject.Checked = True Then
            ' The OUT files are written whenever clipping is enabled as well, because
            ' SigmaClipping reloads the frames from disk.
            tmpLocalPath = ExtractPath(lstImage.Items(idxSel).SubItems(1).Text) & "out" & System.IO.Path.DirectorySeparatorChar
            If Not System.IO.Directory.Exists(tmpLocalPath) Then
                System.IO.Directory.CreateDirectory(tmpLocalPath)
            End If

        End If
        FDim = FFTSize()
        Dim rad As Integer = CInt(FDim / 2)

        Dim ImgBase As New CCDCatImgLib.RGBImage
        ' FromFile returns the loaded image, which replaces the empty instance assigned just
        ' above.
        ImgBase = ImgBase.FromFile(lstImage.Items(idxSel).SubItems(1).Text)

        ComposeImage(ImgBase, True)
        bSaved = False

        If bAdd = True Or chkSigmaReject.Checked = True Then
            ImgBase.Save(tmpLocalPath & "OUT0.TIF", FreeImageAPI.FIF.FIF_TIFF, 0)
            bSaved = True
        End If

        ' The sum starts from a copy of the base frame, so the base counts as frame 0 of the
        ' stack.
        Dim ImgStk As New CCDCatImgLib.RGBRegiStak(ImgBase.Clone)
        Dim txt As String

        Dim CorrImg As CCDCatImgLib.RGBImage
        Dim ImgStkTmp As CCDCatImgLib.RGBRegiStak
        Dim i As Integer
        Dim xCalc As Single
        Dim yCalc As Single
        Dim bmp As Bitmap
        Dim k As Integer

        ' Clamps the window to the image. With FDim 128 (rad 64), a click at x=30 gives xCalc=-34,
        ' so it is set to 0; in a 500-pixel-wide image a click at x=480 gives 416, and 416+128
        ' exceeds 500, so xCalc becomes 500-128-1=371.
        xCalc = x - rad
        yCalc = y - rad

        If xCalc < 0 Then xCalc = 0
        If xCalc + FDim > ImgBase.Width Then xCalc = ImgBase.Width - FDim - 1
        If yCalc < 0 Then yCalc = 0
        If yCalc + FDim > ImgBase.Height Then yCalc = ImgBase.Height - FDim - 1
        Dim ImgBaseCorr As New CCDCatImgLib.RGBRegiStak(FDim, FDim, ImgBase.ColorPlanes)

        ' Drawing the base at a negative offset copies the window starting at (xCalc, yCalc) onto
        ' the FDim x FDim canvas.
        ImgBaseCorr.DrawImage(ImgBase, New Point(-CInt(xCalc), -CInt(yCalc)))

        txt = ""

        k = 0
        For i = 0 To lstImage.Items.Count - 1
            If i <> idxSel Then

                m_ImageFrm.Text = "Promediando " & ExtractName(lstImage.Items(i).SubItems(1).Text)

                Dim ImgTmp As New CCDCatImgLib.RGBImage
                ImgTmp = ImgTmp.FromFile(lstImage.Items(i).SubItems(1).Text)
                ComposeImage(ImgTmp, False)
                CorrImg = Corr(ImgBaseCorr, ImgTmp, CInt(xCalc), CInt(yCalc))
                ' k counts only the frames other than the base, so OUT numbering stays consecutive
                ' wherever the base sits: with five frames and base 2, frames 0, 1, 3 and 4 become
                ' OUT1 to OUT4.
                k = k + 1
                If bAdd = True Or chkSigmaReject.Checked = True Then
                    CorrImg.Save(tmpLocalPath & "OUT" & k.ToString() & ".TIF", FreeImageAPI.FIF.FIF_TIFF, 0)
                End If
                ImgStk.Add(CorrImg)

                ' The preview divides a copy of the sum by the frames added so far (k+1, counting
                ' the base), leaving the real sum untouched.
                ImgStkTmp = New CCDCatImgLib.RGBRegiStak(ImgStk.Clone)

                ImgStkTmp.Div(k + 1)
                bmp = ImgStkTmp.ToBitmap
                ImgStkTmp.Dispose()
                ImgStkTmp = Nothing

                ' The old bitmap is disposed before it is replaced, so each preview step does not
                ' keep the previous one alive.
                If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
                m_ImageFrm.img.Image = bmp
                m_ImageFrm.img.Refresh()
                ImgTmp.Dispose()
                CorrImg.Dispose()
            End If
        Next

        ' N counts the base plus every correlated frame, matching the OUT0 to OUT(N-1) files that
        ' SigmaClipping reads.
        N = k + 1
        EndStack(ImgStk)

        ImgBase.Dispose()
        ImgStk.Dispose()
        ImgBaseCorr.Dispose()
        SetCursor(Cursors.Default)

    End Sub
    ''' <summary>
    ''' Returns a new image the size of img with img drawn at the offset found by CorrDespl, which
    ''' moves the frame onto the base window.
    ''' </summary>
    Private Function Corr(ByVal FI As CCDCatImgLib.RGBImage, ByRef img As CCDCatImgLib.RGBImage, ByVal xIni As Integer, ByVal yIni As Integer) As CCDCatImgLib.RGBImage
        Dim xDespl As Integer
        Dim yDespl As Integer

        CorrDespl(FI, img, xIni, yIni, xDespl, yDespl)
        Dim ImgCorr As New CCDCatImgLib.RGBRegiStak(img.Width, img.Height, img.ColorPlanes)

        ImgCorr.DrawImage(img, New Point(xDespl, yDespl))

        Return ImgCorr
    End Function

    ''' <summary>
    ''' Cross-correlates the reference window FI with the FDim square of img at (xIni, yIni) and
    ''' turns the peak position into a signed shift.
    ''' </summary>
    Private Sub CorrDespl(ByVal FI As CCDCatImgLib.RGBImage, ByRef img As CCDCatImgLib.RGBImage, ByVal xIni As Integer, ByVal yIni As Integer, _
                            ByRef xDespl As Integer, ByRef yDespl As Integer)
        Dim ImgComplex As AForge.Fourier.ComplexImage
        Dim rad As Integer = CInt(FDim / 2)

        Dim ImgTMP As New CCDCatImgLib.RGBRegiStak(FDim, FDim, img.ColorPlanes)
        ' The frame is cut at the same window position as the reference, so the peak measures the
        ' offset between the two windows.
        ImgTMP.DrawImage(img, New Point(-xIni, -yIni))
        ImgComplex = New AForge.Fourier.ComplexImage(FI)

        Dim x, y As Integer
        ImgComplex.Correlation(ImgTMP, x, y)
        ImgTMP.Dispose()

        ' The correlation wraps around, so a peak in the upper half of the window stands for a
        ' negative shift. With FDim 128 (rad 64), a peak at x=120 gives xDespl=-8 and a peak at
        ' x=5 gives xDespl=5; each axis is handled on its own.
        If (x >= rad And y >= rad) Then
            xDespl = x - FDim
            yDespl = y - FDim
        ElseIf (x >= rad And y < rad) Then
            xDespl = x - FDim
            yDespl = y
        ElseIf (x < rad And y >= rad) Then
            xDespl = x
            yDespl = y - FDim
        ElseIf (x < rad And y < rad) Then
            xDespl = x
            yDespl = y
        End If

    End Sub

    ''' <summary>
    ''' Window size from the FFT options, checked in the order 64, 128, 256; with none of them
    ''' checked the function ends without a Return, so it gives the Integer default of 0.
    ''' </summary>
    Private Function FFTSize() As Integer
        If chkFFT64.Checked = True Then
            Return 64
        ElseIf chkFFT128.Checked = True Then
            Return 128
        ElseIf chkFFT256.Checked = True Then
            Return 256
        End If

    End Function
    ''' <summary>
    ''' Prepares a two-star alignment: the selected frame becomes the base, star data is cleared,
    ''' and the pass is set to 1. Binning changes also call it, since star coordinates no longer
    ''' hold once the frame size changes.
    ''' </summary>
    Private Sub InitStarsBase()
        If lstImage.SelectedIndices.Count > 0 Then
            idxBase = lstImage.SelectedIndices.Item(0)
        End If
        RotateInfo = Nothing
        RotateInfo = New ArrayList
        Pasada = 1

    End Sub
    ''' <summary>
    ''' Two-star alignment stack. Each frame in RotateInfo is placed on a canvas, rotated by the
    ''' difference between its star-line angle and the base's, matched to the base stars, and
    ''' summed; the sum is previewed after each frame and finished by EndStack.
    ''' </summary>
    Private Sub RotateImages()
        If RotateInfo.Count = 0 Then Exit Sub
        Dim iRot As Integer
        Dim bAdd As Boolean

        SetCursor(Cursors.WaitCursor)

        Dim iDFrame As Integer
        Dim frame As frameInfo

        ' Entry 0 of RotateInfo is the base frame; its file sets the output folder and starts the
        ' stack.
        iDFrame = CType(RotateInfo(0), frameInfo).iDFrame

        bAdd = chkSaveCalImages.Checked
        If bAdd = True Or chkSigmaReject.Checked = True Then
            tmpLocalPath = ExtractPath(lstImage.Items(iDFrame).SubItems(1).Text) & "out" & System.IO.Path.DirectorySeparatorChar
            If Not System.IO.Directory.Exists(tmpLocalPath) Then
                System.IO.Directory.CreateDirectory(tmpLocalPath)
            End If

        End If
        Dim ImgBase As New CCDCatImgLib.RGBImage
        ImgBase = ImgBase.FromFile(lstImage.Items(iDFrame).SubItems(1).Text)

        ComposeImage(ImgBase, True)
        bSaved = False

        Dim w, h1 As Integer

        w = ImgBase.Width
        h1 = ImgBase.Height

        ' Double size gives rotated frames room on a canvas twice as wide and tall, with the frame
        ' centred: a 400x300 frame goes on an 800x600 canvas at offset (200, 150).
        If optDoubleSize.Checked = True Then
            w = w * 2
            h1 = h1 * 2
        End If

        Dim despX As Integer
        Dim despY As Integer
        despX = ((w - ImgBase.Width) / 2)
        despY = ((h1 - ImgBase.Height) / 2)

        Dim StarRefBase As CCDCatImgLib.FloatPoint() = New CCDCatImgLib.FloatPoint(1) {}
        Dim rad As Integer
        Dim xCalc As Single, yCalc As Single
        ' N follows RotateInfo rather than the list, because frames without a second star have
        ' already been dropped from RotateInfo.
        N = RotateInfo.Count
        Dim PendFrame As Single
        Dim Ang As Double
        Dim ImgTmp As CCDCatImgLib.RGBImage
        Dim StarRef As CCDCatImgLib.FloatPoint()
        Dim ImgStk As CCDCatImgLib.RGBRegiStak
        Dim ImgBaseRot As CCDCatImgLib.RGBRegiStak
        Dim bmp As Bitmap
        Dim ImgStkTmp As CCDCatImgLib.RGBRegiStak
        Dim ROrig As frameInfo

        ROrig = CType(RotateInfo(0), frameInfo)
        ' Base star positions are moved by the same canvas offset as the image so that they stay
        ' on the same pixels.
        StarRefBase(0) = New CCDCatImgLib.FloatPoint(ROrig.Star1.X + despX, ROrig.Star1.Y + despY)
        StarRefBase(1) = New CCDCatImgLib.FloatPoint(ROrig.Star2.X + despX, ROrig.Star2.Y + despY)

        ImgStk = New CCDCatImgLib.RGBRegiStak(w, h1, ImgBase.ColorPlanes)

        ImgStk.DrawImage(ImgBase, New Point(despX, despY))
        ' OUT0 is the base frame on the canvas, the size of the frames that follow.
        If bAdd = True Or chkSigmaReject.Checked = True Then

            ImgStk.Save(tmpLocalPath & "OUT0.TIF", FreeImageAPI.FIF.FIF_TIFF, 0)
            bSaved = True
        End If
        If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
        m_ImageFrm.img.Image = ImgStk.ToBitmap
        m_ImageFrm.img.Refresh()
        ' The correlation window is computed here, but the loop below aligns with the star pairs
        ' and the angle only.
        FDim = FFTSize()

        rad = CInt(FDim / 2)
        xCalc = StarRefBase(0).X + despX - rad
        yCalc = StarRefBase(0).Y + despY - rad

        If xCalc < 0 Then xCalc = 0
        If xCalc + FDim > ImgBase.Width Then xCalc = ImgBase.Width - FDim - 1
        If yCalc < 0 Then yCalc = 0
        If yCalc + FDim > ImgBase.Height Then yCalc = ImgBase.Height - FDim - 1
        Dim ImgBaseCorr As New CCDCatImgLib.RGBRegiStak(FDim, FDim, ImgBase.ColorPlanes)

        ImgBaseCorr.DrawImage(ImgBase, New Point(-CInt(xCalc), -CInt(yCalc)))

        For iRot = 1 To N - 1
            frame = CType(RotateInfo(iRot), frameInfo)
            iDFrame = frame.iDFrame
            m_ImageFrm.Text = "Promediando " & ExtractName(lstImage.Items(iDFrame).SubItems(1).Text)


            ImgTmp = New CCDCatImgLib.RGBImage
            ImgTmp = ImgTmp.FromFile(lstImage.Items(iDFrame).SubItems(1).Text)
            ComposeImage(ImgTmp, False)
            ImgStkTmp = New CCDCatImgLib.RGBRegiStak(w, h1, ImgTmp.ColorPlanes)
            ImgStkTmp.DrawImage(ImgTmp, New Point(despX, despY))
            ImgTmp.Dispose()

            PendFrame = frame.Pendiente
            ' Pendiente is a slope, so Atan gives the angle of each star line in radians, and
            ' their difference is how far this frame must be rotated; the result is then converted
            ' to degrees for DrawImage.
            Ang = Math.Atan(PendFrame) - Math.Atan(ROrig.Pendiente)
            While Ang > Pi2
                Ang = Ang - Pi2
            End While
            While Ang < -(Pi2)
                Ang = Ang + Pi2
            End While
            If Ang > Math.PI Then Ang = Pi2 - Ang
            If Ang < -(Math.PI) Then Ang = Ang - Pi2
            Ang = Ang * 180 / Math.PI
            ImgBaseRot = New CCDCatImgLib.RGBRegiStak(w, h1, ImgTmp.ColorPlanes)
            StarRef = New CCDCatImgLib.FloatPoint(1) {}
            StarRef(0) = New CCDCatImgLib.FloatPoint(frame.Star1.X + despX, frame.Star1.Y + despY)
            StarRef(1) = New CCDCatImgLib.FloatPoint(frame.Star2.X + despX, frame.Star2.Y + despY)

            ' DrawImage receives the angle together with this frame's star pair and the base's
            ' star pair, so the rotated frame is placed onto the base star positions.
            ImgBaseRot.DrawImage(ImgStkTmp.ToRGBImage, Ang, StarRef, StarRefBase)

            If optDoubleSize.Checked = True Then
                ImgStk.Add(ImgBaseRot)
            Else
                ImgStk.Add(ImgBaseRot)
            End If
            ' Saved as OUT plus iRot, so the numbering follows RotateInfo and stays consecutive,
            ' as SigmaClipping requires.
            If bAdd = True Or chkSigmaReject.Checked = True Then
                ImgBaseRot.Save(tmpLocalPath & "OUT" & iRot.ToString() & ".TIF", FreeImageAPI.FIF.FIF_TIFF, 0)
            End If

            ImgBaseRot.Dispose()
            ImgStkTmp.Dispose()

            ImgStkTmp = New CCDCatImgLib.RGBRegiStak(ImgStk.Clone)

            ' Preview of the mean so far: the base plus iRot frames gives iRot+1 frames in the
            ' sum.
            ImgStkTmp.Div(iRot + 1)
            bmp = ImgStkTmp.ToBitmap
            ImgStkTmp.Dispose()
            ImgStkTmp = Nothing

            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.img.Image = bmp
            m_ImageFrm.img.Refresh()
        Next


        EndStack(ImgStk)
        ImgBase.Dispose()
        ImgStk.Dispose()
        ImgBaseCorr.Dispose()
        ' The pass is set back to 1, so more clicks start a new first-star pass on the same
        ' RotateInfo.
        Pasada = 1
        SetCursor(Cursors.Default)

    End Sub

    ''' <summary>
    ''' Finishes a stack: keeps the raw sum in imgStack, then turns CStack into the result, either
    ''' sigma-clipped from the OUT files or divided by the BarStack value, optionally
    ''' histogram-stretched, and shows it in the viewer.
    ''' </summary>
    Private Sub EndStack(ByRef CStack As CCDCatImgLib.RGBRegiStak)
        If Not imgStack Is Nothing Then imgStack.Dispose()
        ' The clone is taken before division, so CalcStackImage and the sigma handlers can work
        ' from the raw sum again later.
        imgStack = CStack.Clone

        If chkSigmaReject.Checked = True Then
            SigmaClipping(CStack)
        Else
            ' The divisor is the slider value, which cmdAddImages_Click and DeleteImgList set to
            ' the number of listed frames.
            CStack.Div(BarStack.Value)
        End If

        bStack = True

        If chkHistoStretch.Checked = True Then
            CStack.HistoStretch()
        End If

        If Not m_ImageFrm.RGBImage Is Nothing Then m_ImageFrm.RGBImage.Dispose()
        ' The viewer gets a clone, leaving the caller free to dispose CStack, as both stacking
        ' routines do.
        m_ImageFrm.RGBImage = CStack.Clone
        m_ImageFrm.Zoom = 100

        m_ImageFrm.Text = "Imagen promedio"

    End Sub
    ''' <summary>
    ''' Runs two passes over the saved files OUT0 to OUT(N-1), N being the frames of the last stack.
    ''' The first pass accumulates statistics and the second clips each frame against the
    ''' TSigmaCutOff value. The files must exist under tmpLocalPath with that exact numbering, which
    ''' is why the stacking routines save them whenever sigma rejection is on.
    ''' </summary>
    Private Sub SigmaClipping(ByRef CStack As CCDCatImgLib.RGBRegiStak)

        m_ImageFrm.Text = "Calculando Sigma"
        ' Frame count and initialisation must come before the SigmaAdd calls, and CalcSigma must
        ' come after all of them, because the clip pass uses the statistics gathered in the first
        ' pass.
        CStack.Frames = N
        CStack.SigmaInit()
        Dim imgTmp As CCDCatImgLib.RGBImage
        Dim i As Integer
        For i = 0 To N - 1
            m_ImageFrm.Text = "Calculando Sigma " & i.ToString()

            imgTmp = New CCDCatImgLib.RGBImage
            imgTmp = imgTmp.FromFile(tmpLocalPath & "OUT" & i.ToString() & ".TIF")

            CStack.SigmaAdd(imgTmp)
            If Not m_ImageFrm.RGBImage Is Nothing Then m_ImageFrm.RGBImage.Dispose()
            ' Each reloaded frame is passed to the viewer for display, and the viewer's previous
            ' image is disposed first, so the viewer owns every frame once it has been shown.
            m_ImageFrm.RGBImage = imgTmp
        Next


        CStack.CalcSigma()

        For i = 0 To N - 1
            m_ImageFrm.Text = "Extrayendo Sigma " & i.ToString()
            imgTmp = New CCDCatImgLib.RGBImage
            imgTmp = imgTmp.FromFile(tmpLocalPath & "OUT" & i.ToString() & ".TIF")

            ' The index i identifies which saved frame is being clipped.
            CStack.SigmaClip(imgTmp, TSigmaCutOff.Value, i)
            If Not m_ImageFrm.RGBImage Is Nothing Then m_ImageFrm.RGBImage.Dispose()
            m_ImageFrm.RGBImage = imgTmp
        Next
        CStack.SigmaEnd()

    End Sub

    ''' <summary>
    ''' Loads the selected frame, calibrates it with ComposeImage, gives it to the viewer through
    ''' TestForm, and displays it as a bitmap. During pass 2 it also circles this frame's recorded
    ''' stars, so the user can see where pass 1 found them.
    ''' </summary>
    Private Sub ShowImage()
        Dim bmp As Bitmap, img As CCDCatImgLib.RGBImage
        Dim Match As Integer
        Dim g As Graphics
        Dim x, y As Integer


        SetCursor(Cursors.WaitCursor)


        If lstImage.SelectedIndices.Count > 0 Then

            img = New CCDCatImgLib.RGBImage
            ' The path comes from the hidden second column filled by GetObjects.
            img = img.FromFile(lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text)

            ComposeImage(img, False)
            ' TestForm hands the composed image to the viewer as RGBImage, which ProcessPoint and
            ' ProcessAuto later search and correlate.
            TestForm(img, ExtractName(lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text))


            bmp = img.ToBitmap

            If Pasada = 2 Then
                Dim idx As Integer

                ' Finds this frame's entry in RotateInfo; when no entry matches, Match keeps its
                ' default of 0 and the base frame's stars are drawn.
                For idx = 0 To RotateInfo.Count - 1
                    With CType(RotateInfo(idx), frameInfo)

                        If .iDFrame = lstImage.SelectedIndices(0) Then
                            Match = idx
                            Exit For
                        End If
                    End With
                Next

                x = CInt(CType(RotateInfo(Match), frameInfo).Star1.X)
                y = CInt(CType(RotateInfo(Match), frameInfo).Star1.Y)

                g = Graphics.FromImage(bmp)
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                ' Two rings, radius 5 in red and radius 10 in yellow, plus a red centre pixel mark
                ' the star.
                g.DrawEllipse(Pens.Red, FindCircleRect(x, y, 5))
                g.DrawEllipse(Pens.Yellow, FindCircleRect(x, y, 10))

                bmp.SetPixel(x, y, Color.Red)
                If Not CType(RotateInfo(Match), frameInfo).Star2 Is Nothing Then
                    x = CInt(CType(RotateInfo(Match), frameInfo).Star2.X)
                    y = CInt(CType(RotateInfo(Match), frameInfo).Star2.Y)

                    ' A second star is drawn only at a positive position, so a point at the origin
                    ' gets no mark.
                    If x > 0 And y > 0 Then


                        g.DrawEllipse(Pens.Red, FindCircleRect(x, y, 5))
                        g.DrawEllipse(Pens.Yellow, FindCircleRect(x, y, 10))

                        bmp.SetPixel(x, y, Color.Red)

                    End If

                End If
                g.Dispose()


            End If


            If Not m_ImageFrm.img.Image Is Nothing Then

                m_ImageFrm.img.Image.Dispose()
                m_ImageFrm.img.Image = Nothing
            End If

            m_ImageFrm.img.Image = bmp
            m_ImageFrm.Text = lstImage.Items(lstImage.SelectedIndices(0)).SubItems(0).Text
        End If
        SetCursor(Cursors.Default)

    End Sub
    ''' <summary>
    ''' Prepares a loaded frame: rebuilds the calibration frames when CalibChanges is set, applies
    ''' dark subtraction and flat division under their check boxes, and bins the frame when
    ''' chkBinning is checked.
    ''' </summary>
    Private Sub ComposeImage(ByRef img As CCDCatImgLib.RGBImage, ByVal bCalc As Boolean)
        ' The rebuild happens here, so every control only has to set CalibChanges.
        If CalibChanges Then CalcCalibrateImages()
        Dim CImg As New CCDCatImgLib.RGBRegiStak(img)
        '--------- Operaciones de sustracción-------
        If chkDark.Checked And Not imgResta Is Nothing Then
            CImg.Sub(imgResta)
        End If
        '--------- Operación de división!!-------
        If chkFlat.Checked And Not imgDivisor Is Nothing Then

            CImg.Div(imgDivisor)
        End If
        '--------- Operación de Binning!!-------
        If chkBinning.Checked Then
            ' The binning filter uses the mask size and divisor set by cBinning and BarBinning.
            Dim b As New CCDCatImgLib.Filters.Binning(_BinningDim, _BinningDivisor)
            Dim aux As CCDCatImgLib.RGBImage
            aux = b.Apply(img)
            ' img is ByRef, so the caller's variable now refers to the smaller binned image; the
            ' unbinned input is disposed.
            img.Dispose()
            img = aux
        End If
    End Sub

    ' Builds imgResta and imgDivisor from the master frames. When exposure times are enabled the
    ' dark signal is scaled by time, from the dark's length to the light's or the flat's, after
    ' removing bias; otherwise the plain master dark is used for subtraction, and the flat minus
    ' the dark-flat (if any) is used for division.
    Private Sub CalcCalibrateImages()
        Dim dark As CCDCatImgLib.RGBRegiStak
        Dim auxFlatMas As CCDCatImgLib.RGBRegiStak

        If Not imgResta Is Nothing Then
            imgResta.Dispose()
            imgResta = Nothing
        End If
        If Not imgDivisor Is Nothing Then
            imgDivisor.Dispose()
            imgDivisor = Nothing
        End If

        ' Case 1 needs the time options and non-empty dark, flat and bias lists, since it uses all
        ' three master frames.
        If chkImgTime.Checked AndAlso IsNumeric(ImgTime.Value) AndAlso _
        IsNumeric(DarkTime.Value) AndAlso IsNumeric(FlatTime.Value) AndAlso _
        lstDark.Items.Count > 0 AndAlso lstFlat.Items.Count > 0 AndAlso lstBias.Items.Count > 0 Then

            'Case 1. Todos los datos (Dark, Flat y Bias)
            Dim dImgTime As Double = System.Convert.ToDouble(ImgTime.Value)
            Dim dDarkTime As Double = System.Convert.ToDouble(DarkTime.Value)
            Dim dFlatTime As Double = System.Convert.ToDouble(FlatTime.Value)
            Dim auxDarkMaster As New CCDCatImgLib.RGBRegiStak()
            auxDarkMaster = CType(Me.imgMasterDark.Clone, CCDCatImgLib.RGBRegiStak)
            ' The dark minus bias leaves only the time-dependent signal; scaling it by
            ' ImgTime/DarkTime and adding the bias back gives a dark matched to the light frame.
            ' With ImgTime 120 and DarkTime 60 the thermal part is doubled.
            auxDarkMaster.Sub(Me.imgMasterBias)
            dark = CType(auxDarkMaster.Clone, CCDCatImgLib.RGBRegiStak)
            auxDarkMaster.Mul(CSng(dImgTime / dDarkTime))
            auxDarkMaster.Add(Me.imgMasterBias)
            If Not Me.imgResta Is Nothing Then Me.imgResta.Dispose()
            Me.imgResta = Nothing
            Me.imgResta = auxDarkMaster
            ' The same bias-free dark is scaled to the flat's exposure, bias is added, the result
            ' is negated and added to the master flat, which amounts to flat minus scaled dark;
            ' normalising then makes it a divisor.
            dark.Mul(CSng(dFlatTime / dDarkTime))
            dark.Add(Me.imgMasterBias)
            dark.Mul(CSng(-1))
            dark.Add(Me.imgMasterFlat)
            dark.Normalize()
            If Not Me.imgDivisor Is Nothing Then Me.imgDivisor.Dispose()
            Me.imgDivisor = Nothing
            Me.imgDivisor = dark
        Else
            If Not imgMasterDark Is Nothing Then
                If chkImgTime.Checked AndAlso IsNumeric(ImgTime.Value) AndAlso _
                IsNumeric(DarkTime.Value) AndAlso lstBias.Items.Count > 0 Then
                    'Resta que depende del tiempo
                    Dim dImgTime As Double = System.Convert.ToDouble(ImgTime.Value)
                    Dim dDarkTime As Double = System.Convert.ToDouble(DarkTime.Value)
                    Dim auxDarkMaster As New CCDCatImgLib.RGBRegiStak()
                    auxDarkMaster = CType(Me.imgMasterDark.Clone, CCDCatImgLib.RGBRegiStak)
                    auxDarkMaster.Sub(Me.imgMasterBias)
                    Dim auxDark As CCDCatImgLib.RGBRegiStak = CType(auxDarkMaster.Clone, CCDCatImgLib.RGBRegiStak)
                    auxDarkMaster.Mul(CSng(dImgTime / dDarkTime))
                    auxDarkMaster.Add(Me.imgMasterBias)
                    If Not Me.imgResta Is Nothing Then Me.imgResta.Dispose()
                    Me.imgResta = Nothing
                    Me.imgResta = auxDarkMaster
                Else
                    ' Without times or bias, the master dark is subtracted as it is.
                    Me.imgResta = CType(Me.imgMasterDark.Clone, CCDCatImgLib.RGBImage)
                End If
            End If

            If Not imgMasterFlat Is Nothing Then
                If chkImgTime.Checked AndAlso IsNumeric(FlatTime.Value) AndAlso _
                IsNumeric(DarkTime.Value) AndAlso lstDark.Items.Count > 0 AndAlso lstBias.Items.Count > 0 Then

                    'Bias correct
                    'Divisor que depende del tiempo
                    Dim dDarkTime As Double = System.Convert.ToDouble(DarkTime.Value)
                    Dim dFlatTime As Double = System.Convert.ToDouble(FlatTime.Value)
                    Dim auxMasterFlat As New CCDCatImgLib.RGBRegiStak()
                    ' The flat-matched dark is built from the master dark scaled by
                    ' FlatTime/DarkTime, as in case 1.
                    auxMasterFlat = CType(Me.imgMasterDark.Clone, CCDCatImgLib.RGBRegiStak)
                    auxMasterFlat.Sub(Me.imgMasterBias)
                    auxMasterFlat.Mul(CSng(dFlatTime / dDarkTime))
                    auxMasterFlat.Add(Me.imgMasterBias)
                    auxMasterFlat.Mul(CSng(-1))
                    auxMasterFlat.Add(Me.imgMasterFlat)
                    auxMasterFlat.Normalize()
                    If Not Me.imgDivisor Is Nothing Then Me.imgDivisor.Dispose()
                    Me.imgDivisor = Nothing
                    Me.imgDivisor = auxMasterFlat
                Else
                    auxFlatMas = New CCDCatImgLib.RGBRegiStak
                    auxFlatMas.FROMRGBImage(CType(Me.imgMasterFlat.Clone, CCDCatImgLib.RGBImage))
                    ' Without time scaling, a master dark-flat, if loaded, is taken out of the
                    ' flat before normalising.
                    If Not Me.imgMasterDarkFlat Is Nothing Then auxFlatMas.Sub(Me.imgMasterDarkFlat)
                    auxFlatMas.Normalize()
                    Me.imgDivisor = auxFlatMas
                End If

            End If
        End If

        ' Cleared only after both frames are rebuilt, so the next ComposeImage skips the rebuild.
        Me.CalibChanges = False
    End Sub
    ' Shows img in the viewer, opening a new one first when needed. Reading Handle throws once the
    ' viewer has been disposed, and a viewer without its picture box is treated the same way; in
    ' both cases the NewImage event is raised and its handler supplies the viewer through the
    ' ByRef argument.
    Private Sub TestForm(ByRef img As CCDCatImgLib.RGBImage, ByVal title As String)
        Try
            Dim retVal As IntPtr = m_ImageFrm.Handle
        Catch ex As Exception
            m_ImageFrm = Nothing
        End Try
        If Not m_ImageFrm Is Nothing AndAlso m_ImageFrm.img Is Nothing Then
            m_ImageFrm = Nothing
        End If
        If m_ImageFrm Is Nothing Then

            RaiseEvent NewImage(CType(img.Clone, CCDCatImgLib.RGBImage), title, m_ImageFrm)
            m_ImageFrm.IsCalibrate = True

        Else
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            ' Assigning RGBImage gives the viewer the image itself, not a copy, so the caller must
            ' not dispose it afterwards.
            m_ImageFrm.RGBImage = img
            m_ImageFrm.Text = title
            m_ImageFrm.img.Refresh()
        End If
        m_ImageFrm.Zoom = 100

    End Sub

    ' After files are added, the stack slider spans all frames and sits at the full count, so the
    ' average divides by every frame; selecting item 0 raises SelectedIndexChanged, which shows
    ' it, and the pass is reset.
    Private Sub cmdAddImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddImages.Click
        If GetObjects(lstImage) Then
            BarStack.Maximum = lstImage.Items.Count
            BarStack.Value = lstImage.Items.Count
            TStack.Text = lstImage.Items.Count
            lstImage.Items(0).Selected = True
            Pasada = 0
        End If

    End Sub


    ' Rebuilding the master dark also turns on dark subtraction and marks the calibration frames
    ' for rebuild by the next ComposeImage.
    Private Sub cmdDark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDark.Click
        If GetObjects(lstDark) Then
            BuildDark()
            chkDark.Checked = True
            CalibChanges = True
        End If

    End Sub


    ' Averages every file in lstDark: the first frame starts the sum, the others are added and
    ' disposed, and the sum is divided by the count. Four darks give their sum over four. With an
    ' empty list the old master is still cleared and none replaces it.
    Private Sub BuildDark()
        Dim darkStack As CCDCatImgLib.RGBRegiStak
        Dim img As CCDCatImgLib.RGBImage
        Dim i As Integer
        Dim CDark As Integer = lstDark.Items.Count
        For i = 0 To CDark - 1
            img = New CCDCatImgLib.RGBImage
            img = img.FromFile(lstDark.Items(i).SubItems(1).Text)
            If i = 0 Then
                darkStack = New CCDCatImgLib.RGBRegiStak(img)
            Else
                darkStack.Add(img)
                img.Dispose()
            End If

        Next

        If Not imgMasterDark Is Nothing Then
            imgMasterDark.Dispose()
            imgMasterDark = Nothing
        End If
        If Not darkStack Is Nothing Then

            darkStack.Div(CDark)

            imgMasterDark = darkStack


            ' A clone is passed, because TestForm hands the image to the viewer and the master
            ' must stay usable.
            TestForm(CType(imgMasterDark.Clone, CCDCatImgLib.RGBImage), "Master Dark")

        End If
    End Sub

    Private Sub cmdFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlat.Click

        If GetObjects(lstFlat) Then
            BuildFlat()
            chkFlat.Checked = True
            CalibChanges = True
        End If
    End Sub

    ''' <summary>
    ''' Averages the files in lstFlat into imgMasterFlat, following the same first-frame-then-add
    ''' pattern as BuildDark, and previews the result.
    ''' </summary>
    Private Sub BuildFlat()
        SetCursor(Cursors.WaitCursor)
        Dim FlatStack As CCDCatImgLib.RGBRegiStak
        Dim ImgTmp As CCDCatImgLib.RGBImage
        Dim i As Integer
        Dim CFlat As Integer = lstFlat.Items.Count
        Dim ImgSub As CCDCatImgLib.RGBRegiStak

        For i = 0 To CFlat - 1
            ImgSub = New CCDCatImgLib.RGBRegiStak
            ImgTmp = New CCDCatImgLib.RGBImage
            ImgTmp = ImgTmp.FromFile(lstFlat.Items(i).SubItems(1).Text)
            ImgSub.FROMRGBImage(ImgTmp)
            If Not imgMasterBias Is Nothing Then
                ImgSub.Sub(imgMasterBias)
            End If
            If i = 0 Then
                FlatStack = New CCDCatImgLib.RGBRegiStak(ImgTmp)
            Else
                FlatStack.Add(ImgTmp)
                ImgTmp.Dispose()
                ImgSub.Dispose()
            End If

        Next

        If Not imgMasterFlat Is Nothing Then
            imgMasterFlat.Dispose()
            imgMasterFlat = Nothing
        End If

        If Not FlatStack Is Nothing Then

            FlatStack.Div(CFlat)

            imgMasterFlat = FlatStack


            TestForm(CType(imgMasterFlat.Clone, CCDCatImgLib.RGBImage), "Master Flat")

        End If
        SetCursor(Cursors.Default)


    End Sub

    Private Sub cmdAddDarkFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDarkFlat.Click
        If GetObjects(lstDarkFlat) Then

            BuildDarkFlat()
            CalibChanges = True
        End If

    End Sub

    ''' <summary>
    ''' Averages the files in lstDarkFlat into imgMasterDarkFlat, which CalcCalibrateImages
    ''' subtracts from the flat when no time scaling applies.
    ''' </summary>
    Private Sub BuildDarkFlat()
        SetCursor(Cursors.WaitCursor)
        Dim imgDarkStack As CCDCatImgLib.RGBRegiStak
        Dim ImgTmp As CCDCatImgLib.RGBImage
        Dim i As Integer
        Dim CDarkFlat As Integer = lstDarkFlat.Items.Count
        For i = 0 To CDarkFlat - 1
            ImgTmp = New CCDCatImgLib.RGBImage
            ImgTmp = ImgTmp.FromFile(lstDarkFlat.Items(i).SubItems(1).Text)

            If i = 0 Then
                imgDarkStack = New CCDCatImgLib.RGBRegiStak(ImgTmp)
            Else
                imgDarkStack.Add(ImgTmp)
                ImgTmp.Dispose()
            End If

        Next

        If Not imgMasterDarkFlat Is Nothing Then
            imgMasterDarkFlat.Dispose()
            imgMasterDarkFlat = Nothing
        End If
        If Not imgDarkStack Is Nothing Then

            imgDarkStack.Div(CDarkFlat)

            imgMasterDarkFlat = imgDarkStack


            TestForm(CType(imgMasterDarkFlat.Clone, CCDCatImgLib.RGBImage), "Dark Flat")

        End If
        SetCursor(Cursors.Default)


    End Sub

    Private Sub cmdAddBias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddBias.Click
        If GetObjects(lstBias) Then
            BuildBias()
            CalibChanges = True
        End If

    End Sub

    ''' <summary>
    ''' Averages the files in lstBias into imgMasterBias, which the time-scaled calibration paths
    ''' add back after scaling the dark.
    ''' </summary>
    Private Sub BuildBias()
        SetCursor(Cursors.WaitCursor)
        Dim BiasStack As CCDCatImgLib.RGBRegiStak
        Dim ImgTmp As CCDCatImgLib.RGBImage
        Dim i As Integer
        Dim CBias As Integer = lstBias.Items.Count
        For i = 0 To CBias - 1
            ImgTmp = New CCDCatImgLib.RGBImage
            ImgTmp = ImgTmp.FromFile(lstBias.Items(i).SubItems(1).Text)
            If i = 0 Then
                BiasStack = New CCDCatImgLib.RGBRegiStak(ImgTmp)
            Else
                BiasStack.Add(ImgTmp)
                ImgTmp.Dispose()
            End If

        Next
        If Not imgMasterBias Is Nothing Then
            imgMasterBias.Dispose()
            imgMasterBias = Nothing
        End If

        If Not BiasStack Is Nothing Then
            BiasStack.Div(CBias)

            imgMasterBias = BiasStack
            TestForm(CType(imgMasterBias.Clone, CCDCatImgLib.RGBImage), "Master Bias")

        End If

        SetCursor(Cursors.Default)

    End Sub
    ''' <summary>
    ''' Lets the user pick several files and appends each one to the list, with the file name shown
    ''' and the full path in the hidden column. Returns True only when the dialog is confirmed, so
    ''' callers rebuild nothing on cancel.
    ''' </summary>
    Private Function GetObjects(ByVal list As ListView) As Boolean
        Dim bRet As Boolean = False
        Dim FList As String

        FList = "Archivos de imagen|*.jpg;*.bmp;*.gif|"
        FList = FList & "Todos los archivos (*.*)|*.*"
        OpenFileDialog1.Filter = FList

        ' Index 2 selects the "all files" filter by default.
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

            SetCursor(Cursors.WaitCursor)
            Dim cFiles As Integer
            cFiles = OpenFileDialog1.FileNames.Length
            Dim i As Integer
            Dim itemName As String
            For i = 0 To cFiles - 1
                itemName = ExtractName(OpenFileDialog1.FileNames(i))
                list.Items.Add(New ListViewItem(New String() {itemName, OpenFileDialog1.FileNames(i)}))
                list.Items(list.Items.Count - 1).Checked = True
            Next

            bRet = True


            SetCursor(Cursors.Default)
        End If
        Return bRet

    End Function


#Region "Procesos internos Imágenes"
    ''' <summary>
    ''' Handles clicks in the viewer. Correlation stacks straight away around the click, automatic
    ''' two-star alignment processes the click across all frames, and manual alignment needs a pass
    ''' in progress before it records the star.
    ''' </summary>
    Private Sub SelectStar(ByVal img As Bitmap, ByRef AstData As CCDCatImgLib.Astrometry.AstrometryData, ByVal PosX As Integer, ByVal PosY As Integer) Handles m_ImageFrm.ImgMouseDown
        If alignMethod = alignMethods.Correlate Then
            CorrelateImages(PosX, PosY)
            Return
        End If

        If alignMethod = alignMethods.TwoStarsAuto Then
            ProcessAuto(PosX, PosY)
            Return
        End If
        If Pasada = 0 Then Return
        ProcessManual(PosX, PosY)
    End Sub

    ''' <summary>
    ''' Automatic two-star pass. The click locates a star in the base frame; an FDim window around
    ''' the click is correlated with each other frame to find its shift, and the star is searched
    ''' for at the shifted spot. After pass 1 it switches to pass 2 for the second star; after pass
    ''' 2 it computes the slopes and stacks.
    ''' </summary>
    Private Sub ProcessAuto(ByVal PosX As Integer, ByVal PosY As Integer)
        Dim Pendiente As Double
        Dim i As Integer
        Dim Dx, Dy As Integer
        Dim auxStk As CCDCatImgLib.RGBRegiStak
        Dim Temp As CCDCatImgLib.FloatPoint
        Dim PasadaOriginal As Integer
        Dim f As frameInfo

        ' A click where the base frame has no star is ignored, as in manual mode.
        If ProcessPoint(PosX, PosY) = False Then Return

        ' The pass is saved before the loop, because the ProcessPoint calls inside it read Pasada.
        PasadaOriginal = Pasada
        FDim = FFTSize()
        Dim rad As Integer = CInt(FDim / 2.0)
        Dim xCalc As Single
        Dim yCalc As Single

        xCalc = PosX - rad
        yCalc = PosY - rad

        If xCalc < 0 Then xCalc = 0
        If xCalc + FDim > m_ImageFrm.RGBImage.Width Then xCalc = m_ImageFrm.RGBImage.Width - FDim - 1
        If yCalc < 0 Then yCalc = 0
        If yCalc + FDim > m_ImageFrm.RGBImage.Height Then yCalc = m_ImageFrm.RGBImage.Height - FDim - 1

        auxStk = New CCDCatImgLib.RGBRegiStak(FDim, FDim, m_ImageFrm.RGBImage.ColorPlanes)
        ' The reference window comes from the viewer's current image, which is the composed base
        ' frame shown by cmdCalibrate_Click or by the switch to pass 2.
        auxStk.DrawImage(m_ImageFrm.RGBImage, New Point(-CInt(xCalc), -CInt(yCalc)))

        For i = 0 To lstImage.Items.Count - 1
            If i <> idxBase Then
                lstImage.SelectedItems.Clear()
                ' Selecting the frame raises SelectedIndexChanged, and ShowImage is called as
                ' well, so the viewer holds this frame's composed image before CorrDespl reads it.
                lstImage.Items(i).Selected = True
                ShowImage()
                CorrDespl(auxStk, m_ImageFrm.RGBImage, CInt(xCalc), CInt(yCalc), Dx, Dy)
                ' The shift moves the frame onto the base, so the star sits at the click minus the
                ' shift: with Dx=3 it is searched 3 pixels left of the click. A frame with no star
                ' found simply gets no entry or no Star2.
                If ProcessPoint(PosX - Dx, PosY - Dy) = False Then
                End If
            End If

        Next
        auxStk.Dispose()


        If PasadaOriginal = 1 Then
            lstImage.SelectedItems.Clear()
            lstImage.Items(idxBase).Selected = True
            Pasada = 2
            ShowImage()

            MsgBox("Selección automática." & vbCrLf _
                  & "Seleccione la segunda estrella de referencia.")

        Else
            ' A frame whose second star was not found has no Star2 and is left out of the stack.
            For i = RotateInfo.Count - 1 To 1 Step -1
                If CType(RotateInfo(i), frameInfo).Star2 Is Nothing Then RotateInfo.RemoveAt(i)
            Next
            For i = 0 To RotateInfo.Count - 1

                f = CType(RotateInfo(i), frameInfo)

                ' Stars are ordered so Star1 is the leftmost one, which keeps the slope direction
                ' the same in every frame.
                If f.Star1.X > f.Star2.X Then
                    Temp = New CCDCatImgLib.FloatPoint(f.Star2.X, f.Star2.Y)
                    f.Star2 = f.Star1
                    f.Star1 = Temp
                End If
                ' Slope of the line from the leftmost star to the other; with Star1 at (10, 20)
                ' and Star2 at (110, 70) it is 50/100 = 0.5.
                Pendiente = (f.Star2.Y - f.Star1.Y) / (f.Star2.X - f.Star1.X)
                f.Pendiente = Pendiente
            Next
            RotateImages()

        End If

    End Sub

    ''' <summary>
    ''' Manual two-star pass. The user clicks the star in each frame, starting from the base and
    ''' moving to the next index with wrap-around. When the frame just before the base has been
    ''' clicked the pass ends: pass 1 moves to pass 2 on the base, and pass 2 computes the slopes
    ''' and stacks.
    ''' </summary>
    Private Sub ProcessManual(ByVal PosX As Integer, ByVal PosY As Integer)
        Dim Pendiente As Double
        Dim b As Integer
        Dim f As frameInfo
        Dim Temp As CCDCatImgLib.FloatPoint
        Dim NextidxBase As Integer
        If ProcessPoint(PosX, PosY) = False Then Return

        ' And binds tighter than Or here, so the pass ends either when the base is 0 and the last
        ' frame is selected, or when the selected frame is the one just before the base. With five
        ' frames and base 2 the order is 2, 3, 4, 0, 1, and it ends at 1.
        If idxBase = 0 And lstImage.SelectedIndices(0) = lstImage.Items.Count - 1 _
        Or lstImage.SelectedIndices(0) + 1 = idxBase Then
            If Pasada = 1 Then
                lstImage.SelectedItems.Clear()
                lstImage.Items(idxBase).Selected = True
                Pasada = 2
                ShowImage()
                MsgBox("Selección manual." & vbCrLf _
                & "Seleccione en cada cuadro la segunda estrella de referencia.")

                Exit Sub

            ElseIf Pasada = 2 Then
                For b = 0 To RotateInfo.Count() - 1
                    f = CType(RotateInfo(b), frameInfo)
                    ' The slope is worked out before the swap, which gives the same value, since
                    ' swapping both points negates both the difference in y and the difference in
                    ' x.
                    Pendiente = (f.Star2.Y - f.Star1.Y) / (f.Star2.X - f.Star1.X)
                    If f.Star1.X > f.Star2.X Then
                        Temp = New CCDCatImgLib.FloatPoint(f.Star2.X, f.Star2.Y)
                        f.Star2 = f.Star1
                        f.Star1 = Temp
                    End If
                    f.Pendiente = Pendiente

                Next

                RotateImages()


            End If
        Else
            NextidxBase = lstImage.SelectedIndices(0) + 1
            ' Wraps from the last frame back to frame 0, so frames before the base are visited
            ' too.
            If NextidxBase = lstImage.Items.Count Then NextidxBase = 0
            lstImage.SelectedItems.Clear()
            lstImage.Items(NextidxBase).Selected = True
            ShowImage()
        End If

    End Sub

    ''' <summary>
    ''' Looks for a star near the click in the viewer's current image, marks it on the displayed
    ''' bitmap, and records it for the current pass: a new frameInfo with Star1 in pass 1, or Star2
    ''' on this frame's existing entry in pass 2. Returns whether a star was found.
    ''' </summary>
    Private Function ProcessPoint(ByVal PosX As Integer, ByVal PosY As Integer) As Boolean
        Dim bSuccess As Boolean
        Dim gx As Integer
        Dim iDistBordes As Integer = 20

        ' The border distance, maximum star radius and search radius come from text boxes, falling
        ' back to 20, 15 and 20 when the text is not numeric.
        If IsNumeric(TBorderDist.Text) Then iDistBordes = CInt(TBorderDist.Text)

        Dim MaxRadioStar As Integer = 15
        If IsNumeric(TMaxStarRad.Text) Then MaxRadioStar = CInt(TMaxStarRad.Text)

        Dim iRadArea As Integer = 20
        If IsNumeric(TRadArea.Text) Then iRadArea = CInt(TRadArea.Text)

        Dim AstData As New CCDCatImgLib.Astrometry.AstrometryData()
        Dim imgStar As CCDCatImgLib.RGBImage = m_ImageFrm.RGBImage

        General.AstroUtils.FindStarInZone(New Point(PosX, PosY), iRadArea, imgStar, AstData.FoundStars, MaxRadioStar)


        bSuccess = AstData.FoundStars.Rows.Count > 0


        If bSuccess Then
            'Marca visualmente la estrella
            Dim g As Graphics
            g = Graphics.FromImage(m_ImageFrm.img.Image)
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality


            With AstData.FoundStars.DefaultView


                ' Only the first row of the found-star view is used, giving the star's centre and
                ' radius.
                Dim center As New Point(CInt(.Item(0).Item("LocalX")), CInt(.Item(0).Item("LocalY")))
                Dim pULArea As New Point(CInt(.Item(0).Item("pULX")), CInt(.Item(0).Item("pULY")))
                Dim pBRArea As New Point(CInt(.Item(0).Item("pBRX")), CInt(.Item(0).Item("pBRY")))
                Dim Radious As Integer = CInt(.Item(0).Item("Radious"))
                g.DrawEllipse(Pens.Red, FindCircleRect(center.X, center.Y, Radious))
                ' Rings at the star's radius and at twice its radius mark it on the displayed
                ' bitmap.
                g.DrawEllipse(Pens.Yellow, FindCircleRect(center.X, center.Y, Radious * 2))
                CType(m_ImageFrm.img.Image, Bitmap).SetPixel(center.X, center.Y, Color.Red)
                g.Dispose()
                If Pasada = 1 Then
                    Dim frmInfo As frameInfo
                    frmInfo = New frameInfo
                    frmInfo.iDFrame = lstImage.SelectedIndices(0)
                    frmInfo.Star1 = New CCDCatImgLib.FloatPoint(CSng(.Item(0).Item("LocalX")), CSng(.Item(0).Item("LocalY")))

                    RotateInfo.Add(frmInfo)
                ElseIf Pasada = 2 Then
                    Dim f As frameInfo

                    For gx = 0 To RotateInfo.Count - 1
                        f = CType(RotateInfo(gx), frameInfo)

                        ' In pass 2 the second star goes to the entry for this frame; a frame with
                        ' no entry from pass 1 records nothing.
                        If f.iDFrame = lstImage.SelectedIndices(0) Then
                            f.Star2 = New CCDCatImgLib.FloatPoint(CSng(.Item(0).Item("LocalX")), CSng(.Item(0).Item("LocalY")))
                            Exit For
                        End If

                    Next
                End If

            End With

        End If

        Return bSuccess

    End Function


#End Region

    Private Sub lstImage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstImage.SelectedIndexChanged
        ShowImage()
    End Sub

    Private Sub lstImage_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstImage.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeleteImgList()

        End If
    End Sub
    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        DeleteImgList()

    End Sub

    ''' <summary>
    ''' Removes the selected frame, selects its neighbour (the previous one when the last was
    ''' removed), resets the slider to the new count, and drops all alignment data, since frame
    ''' indices have shifted. An emptied list also disposes the viewer.
    ''' </summary>
    Private Sub DeleteImgList()
        If lstImage.SelectedIndices.Count > 0 Then
            Dim idx As Integer
            idx = lstImage.SelectedIndices(0)
            lstImage.Items.RemoveAt(idx)
            If idx = lstImage.Items.Count Then
                idx = idx - 1
            End If
            If idx >= 0 Then lstImage.Items(idx).Selected = True
            BarStack.Maximum = lstImage.Items.Count
            BarStack.Value = lstImage.Items.Count
            TStack.Text = lstImage.Items.Count
            RotateInfo = Nothing
            RotateInfo = New ArrayList
            Pasada = 0
            If lstImage.Items.Count = 0 Then
                m_ImageFrm.Dispose()
                m_ImageFrm = Nothing
            Else
                ShowImage()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Exposure time feeds the dark scaling, so a change marks the calibration frames for rebuild.
    ''' </summary>
    Private Sub ImgTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImgTime.ValueChanged
        CalibChanges = True
    End Sub
    Private Sub cmdClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lstImage.Items.Clear()
    End Sub


    ''' <summary>
    ''' The three time check boxes mirror one another. Setting a box to the value it already has
    ''' raises no CheckedChanged event, so the chain stops once all three match.
    ''' </summary>
    Private Sub chkImgTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkImgTime.CheckedChanged
        Dim ChkTiempo As Boolean = chkImgTime.Checked
        chkFlatTime.Checked = ChkTiempo
        chkDarkTime.Checked = ChkTiempo
        ImgTime.Enabled = ChkTiempo
        CalibChanges = True
    End Sub

    ''' <summary>
    ''' Previews the selected dark file in the viewer as it is, without calibration.
    ''' </summary>
    Private Sub lstDark_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDark.SelectedIndexChanged
        If lstDark.SelectedIndices.Count > 0 Then
            Dim path As String
            Dim img As CCDCatImgLib.RGBImage
            path = lstDark.Items(lstDark.SelectedIndices(0)).SubItems(1).Text
            img = New CCDCatImgLib.RGBImage
            img = img.FromFile(path)
            TestForm(img, path)
        End If
    End Sub
    Private Sub lstDark_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstDark.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeleteDarkList()

        End If
    End Sub
    Private Sub cmdDelDark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelDark.Click
        DeleteDarkList()

    End Sub
    ''' <summary>
    ''' Removes the selected dark, reselects a neighbour, and rebuilds the master dark from the
    ''' remaining files.
    ''' </summary>
    Private Sub DeleteDarkList()
        If lstDark.SelectedIndices.Count > 0 Then
            Dim idx As Integer
            idx = lstDark.SelectedIndices(0)
            lstDark.Items.RemoveAt(idx)
            If idx = lstDark.Items.Count Then
                idx = idx - 1
            End If
            If idx >= 0 Then lstDark.Items(idx).Selected = True


            BuildDark()
            CalibChanges = True
        End If

    End Sub
    Private Sub chkDarkTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDarkTime.CheckedChanged
        Dim ChkTiempo As Boolean = chkDarkTime.Checked
        chkFlatTime.Checked = ChkTiempo
        chkImgTime.Checked = ChkTiempo
        DarkTime.Enabled = ChkTiempo
        CalibChanges = True
    End Sub

    Private Sub DarkTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DarkTime.ValueChanged
        CalibChanges = True
    End Sub

    Private Sub lstFlat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFlat.SelectedIndexChanged
        If lstFlat.SelectedIndices.Count > 0 Then
            Dim path As String
            Dim img As CCDCatImgLib.RGBImage
            path = lstFlat.Items(lstFlat.SelectedIndices(0)).SubItems(1).Text
            img = New CCDCatImgLib.RGBImage
            img = img.FromFile(path)
            TestForm(img, path)
        End If

    End Sub

    Private Sub chkFlatTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFlatTime.CheckedChanged
        Dim ChkTiempo As Boolean = chkFlatTime.Checked
        chkDarkTime.Checked = ChkTiempo
        chkImgTime.Checked = ChkTiempo
        FlatTime.Enabled = ChkTiempo
        CalibChanges = True
    End Sub

    Private Sub FlatTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatTime.ValueChanged
        CalibChanges = True
    End Sub
    Private Sub lstDarkFlat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDarkFlat.SelectedIndexChanged
        If lstDarkFlat.SelectedIndices.Count > 0 Then
            Dim path As String
            Dim img As CCDCatImgLib.RGBImage
            path = lstDarkFlat.Items(lstDarkFlat.SelectedIndices(0)).SubItems(1).Text
            img = New CCDCatImgLib.RGBImage
            img = img.FromFile(path)
            TestForm(img, path)
        End If
    End Sub

    Private Sub lstBias_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstBias.SelectedIndexChanged
        If lstBias.SelectedIndices.Count > 0 Then
            Dim path As String
            Dim img As CCDCatImgLib.RGBImage
            path = lstBias.Items(lstBias.SelectedIndices(0)).SubItems(1).Text
            img = New CCDCatImgLib.RGBImage
            img = img.FromFile(path)
            TestForm(img, path)
        End If

    End Sub


#Region "Pruebas de stack"
    Private Sub BarStack_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarStack.Scroll
        CalcStackImage()

    End Sub

    Private Sub chkHistoStretch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHistoStretch.CheckedChanged
        CalcStackImage()
    End Sub

    ''' <summary>
    ''' Shows the stack again, dividing the saved raw sum by the slider value. A plain average
    ''' replaces the clipped result, so sigma rejection is unchecked; its handler does nothing while
    ''' the box is unchecked.
    ''' </summary>
    Private Sub CalcStackImage()
        TStack.Text = BarStack.Value
        If bStack And Not imgStack Is Nothing Then
            chkSigmaReject.Checked = False
            SetCursor(Cursors.WaitCursor)
            Dim StkTmp As New CCDCatImgLib.RGBRegiStak(imgStack.Clone)
            StkTmp.Div(BarStack.Value)
            If chkHistoStretch.Checked = True Then
                StkTmp.HistoStretch()
            End If
            m_ImageFrm.RGBImage = StkTmp
            SetCursor(Cursors.Default)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Keeps alignMethod in step with the list and shows only the option group for that method, the
    ''' window size for correlation or the star options for both star methods.
    ''' </summary>
    Private Sub slcMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles slcMethod.SelectedIndexChanged
        Select Case slcMethod.SelectedIndex
            Case 0
                alignMethod = alignMethods.TwoStarsAuto
            Case 1
                alignMethod = alignMethods.TwoStarsManual
            Case 2
                alignMethod = alignMethods.Correlate
        End Select
        gCorrelationSize.Visible = alignMethod = alignMethods.Correlate
        gStarOptions.Visible = alignMethod = alignMethods.TwoStarsAuto Or alignMethod = alignMethods.TwoStarsManual

    End Sub

    ''' <summary>
    ''' A new cutoff clips the saved raw sum again from the OUT files; this needs a stack that wrote
    ''' those files, so bSaved must be set.
    ''' </summary>
    Private Sub TSigmaCutOff_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSigmaCutOff.ValueChanged
        If bSaved And chkSigmaReject.Checked = True And Not imgStack Is Nothing Then
            SetCursor(Cursors.WaitCursor)
            Dim StkTmp As New CCDCatImgLib.RGBRegiStak(imgStack.Clone)

            SigmaClipping(StkTmp)
            m_ImageFrm.RGBImage = StkTmp
            m_ImageFrm.Text = "Imagen promedio"
            SetCursor(Cursors.Default)
        End If
    End Sub
    ''' <summary>
    ''' Turning rejection on after stacking clips again from the saved files, under the same
    ''' conditions as the cutoff change.
    ''' </summary>
    Private Sub chkSigmaReject_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSigmaReject.CheckedChanged
        If bSaved And chkSigmaReject.Checked = True And Not imgStack Is Nothing Then
            SetCursor(Cursors.WaitCursor)
            Dim StkTmp As New CCDCatImgLib.RGBRegiStak(imgStack.Clone)
            SigmaClipping(StkTmp)
            m_ImageFrm.RGBImage = StkTmp
            m_ImageFrm.Text = "Imagen promedio"
            SetCursor(Cursors.Default)
        End If

    End Sub


    ''' <summary>
    ''' Shows the image that belongs to the chosen tab: the selected frame after calibration for the
    ''' image tab, or the matching master frame for the calibration tabs.
    ''' </summary>
    Private Sub Pestañas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pestañas.SelectedIndexChanged
        Dim img As CCDCatImgLib.RGBImage
        Dim ChkSum As UInt32
        Dim mtitle As String

        Me.Text = "Calibrar: " & Pestañas.SelectedTab.Text

        Select Case (Pestañas.SelectedTab.Name)
            Case "tabImages"

                If lstImage.Items.Count > 0 Then
                    If lstImage.SelectedIndices.Count = 0 Then
                        lstImage.Items(0).Selected = True
                    End If

                    img = New CCDCatImgLib.RGBImage
                    img = img.FromFile(lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text)

                    ComposeImage(img, False)
                    mtitle = ExtractName(lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text)
                End If

            Case "tabDark"
                If Not imgMasterDark Is Nothing Then
                    ' Clones are passed, because TestForm gives the image to the viewer, which
                    ' disposes it later.
                    img = CType(imgMasterDark.Clone, CCDCatImgLib.RGBImage)
                End If
                mtitle = "Master Dark"

            Case "tabFlat"
                If Not imgMasterFlat Is Nothing Then
                    img = CType(imgMasterFlat.Clone, CCDCatImgLib.RGBImage)
                End If
                mtitle = "Master Flat"

            Case "tabDarkFlat"
                If Not imgMasterDarkFlat Is Nothing Then
                    img = CType(imgMasterDarkFlat.Clone, CCDCatImgLib.RGBImage)
                End If
                mtitle = "Master Dark Flat"

            Case "tabBias"
                If Not imgMasterBias Is Nothing Then
                    img = CType(imgMasterBias.Clone, CCDCatImgLib.RGBImage)
                End If
                mtitle = "Master Bias"


        End Select
        If Not img Is Nothing AndAlso Not img.Data.Equals(ChkSum) Then
            TestForm(img, mtitle)
        End If


    End Sub

    ''' <summary>
    ''' Toggling binning changes frame size and coordinates, so star data is reset and the frame is
    ''' shown again.
    ''' </summary>
    Private Sub chkBinning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBinning.CheckedChanged
        InitStarsBase()
        ShowImage()

    End Sub
#Region "Binning"

    '**************************************************************************************
    '
    ' En cBinning se almacena la dimensión de la mascara de Binning: 2x2, 3x3, 4x4, ...
    ' En BarBinning se almacena el divisor!!
    '
    '**************************************************************************************
#Region "Variables"
    Private _BinningDim As Integer
    Private _BinningDivisor As Integer
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Index 0 means a 2x2 mask, 1 means 3x3, and so on. The divisor slider's maximum is the number
    ''' of pixels in the mask, 4 for 2x2 and 9 for 3x3, and starts at that maximum, so each binned
    ''' pixel is the mean of its block.
    ''' </summary>
    Private Sub cBinning_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cBinning.SelectedIndexChanged
        Dim maximum As Integer = CInt(Math.Pow((cBinning.SelectedIndex + 2), 2))
        _BinningDim = cBinning.SelectedIndex + 2
        BarBinning.Maximum = maximum
        BarBinning.Value = maximum
        LBinning.Text = BarBinning.Value
        _BinningDivisor = BarBinning.Value


        InitStarsBase()
        ShowImage()

    End Sub

    ''' <summary>
    ''' A new divisor changes pixel values and so the star detection, so alignment restarts and the
    ''' frame is shown again.
    ''' </summary>
    Private Sub BarBinning_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarBinning.Scroll
        LBinning.Text = BarBinning.Value
        _BinningDivisor = BarBinning.Value
        InitStarsBase()
        ShowImage()
    End Sub
#End Region

#End Region

End Class
