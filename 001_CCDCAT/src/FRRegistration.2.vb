' Calibrates a set of astronomical frames with master dark, bias and flat images, then aligns and
' averages them into one stacked image shown in a separate image window. Each master is the mean
' of the files listed on its tab. ComposeImage applies the masters to a frame, after
' CalcCalibrateImages rebuilds the subtraction and division images whenever CalibChanges is set.
' Alignment uses one of three methods chosen in slcMethod: automatic two-star matching, manual
' two-star clicking over two passes tracked by Pasada, or FFT correlation on a square zone the
' user clicks. The two-star paths fill angulos and StarsIndices and end in RotateImages,
' correlation runs through CorrelateImages and Corr, and both finish in EndStack, which keeps the
' raw sum so BarStack can divide it again later.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports NetImgLib.Imaging

Public Class FRRegistration

#Region "Declaraciones"

    ''' <summary>
    ''' Raised only by TestForm, when no live image window exists. frm is passed ByRef as
    ''' m_ImageFrm, so a handler can hand back the window it creates, and the later steps draw into
    ''' that window.
    ''' </summary>
    Public Event NewImage(ByRef NewImg As Bitmap, ByVal title As String, ByRef frm As ImgContainer)

    ''' <summary>
    ''' The single image window shared by every step. Its ImgMouseDown event drives SelectStar,
    ''' which is how manual star picking and correlation zones receive their clicks.
    ''' </summary>
    Private WithEvents m_ImageFrm As ImgContainer
    Private XZoom, YZoom As Integer, XX, YY As Integer
    Private imagen As System.Drawing.Bitmap
    Private imgMasterDark As Bitmap
    Private imgMasterBias As Bitmap
    Private imgMasterDarkFlat As Bitmap
    Private imgMasterFlat As Bitmap
    ''' <summary>
    ''' Built by CalcCalibrateImages from the masters: imgResta is subtracted from each frame and
    ''' imgDivisor divides it, both inside ComposeImage. They are disposed and rebuilt together.
    ''' </summary>
    Private imgResta As Bitmap
    Private imgDivisor As Bitmap
    ''' <summary>
    ''' Dirty flag set whenever a master is rebuilt or an exposure time or its checkbox changes.
    ''' ComposeImage tests it before each frame and CalcCalibrateImages clears it, so the correction
    ''' images are rebuilt at most once per change.
    ''' </summary>
    Private CalibChanges As Boolean
    ''' <summary>
    ''' Sum of the aligned frames, kept by EndStack before it divides. bStack marks it as valid, and
    ''' CalcStackImage divides a clone of it by the BarStack value, so the slider can change
    ''' brightness without re-stacking.
    ''' </summary>
    Dim imgStack As RealRGBImage
    Dim bStack As Boolean
    Private bPikBkGrd As Boolean, bClearBkGrd As Boolean
    Private BkGrdC As Color
    ''' <summary>
    ''' List indices of the frames, in the same order as their entries in angulos. Entry 0 is the
    ''' reference frame, and RotateImages reads both lists with the same index.
    ''' </summary>
    Dim StarsIndices As ArrayList
    ''' <summary>
    ''' Manual star positions, each an Object array {X, Y}. Stars1 holds the first pass and Stars2
    ''' the second, appended in the order frames are visited starting from idxBase and wrapping past
    ''' the end of the list.
    ''' </summary>
    Dim Stars1 As ArrayList
    Dim Stars2 As ArrayList
    ''' <summary>
    ''' Each entry is {slope, X, Y}. Slope is dy/dx of the line through the two reference stars of
    ''' one frame, and X, Y is whichever of the two stars has the smaller X, so every frame uses the
    ''' same end of the pair as its anchor.
    ''' </summary>
    Dim angulos As ArrayList
    ''' <summary>
    ''' List index of the frame where manual picking or correlation started. ProccessPoint uses it
    ''' to detect that a full cycle through the list is done, and ShowImage uses it to map a frame
    ''' to its Stars1 entry.
    ''' </summary>
    Dim idxBase As Integer
    ''' <summary>
    ''' Selection state: 0 means no selection is running, 1 means the first star (or the correlation
    ''' zone) is being picked, and 2 means the second manual star pass is running.
    ''' </summary>
    Dim Pasada As Integer = 0
    Dim N As Integer
    Private FImg As ImgContainer
    ''' <summary>
    ''' Side, in pixels, of the square zone compared by correlation. CorrelateImages resets it from
    ''' FFTSize on every run, and Corr reads it to size its zone and unwrap the peak.
    ''' </summary>
    Private FDim As Integer = 128
    Private alignMethod As alignMethods = alignMethods.TwoStarsAuto
    Private m_workPath As String = ""
    ''' <summary>
    ''' The "out\" folder beside the reference frame. The aligned frames are saved there as
    ''' OUT&lt;list index&gt;.bmp, and SigmaClipping reads them back from it.
    ''' </summary>
    Private tmpLocalPath As String
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Stored for callers; SigmaClipping reads "OUT" + index + ".bmp" from the folder the frames are saved to.
    ''' </summary>
    Public WriteOnly Property workPath() As String
        Set(ByVal Value As String)
            m_workPath = Value
        End Set
    End Property
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Prepares the five lists, the method selector and the panel layout. The default is
    ''' correlation with a 128 pixel zone.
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
        ' The second column has width 0, so it stays hidden. Every method reads a frame's full
        ' file path back from SubItems(1), while the visible column holds only the name.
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
        ' Assigning SelectedIndex raises slcMethod_SelectedIndexChanged, which also shows the
        ' correlation panel and hides the star options. The assignment on the next line sets the
        ' same value directly.
        slcMethod.SelectedIndex = 2
        alignMethod = alignMethods.Correlate
        chkFFT128.Checked = True
        Me.gStarOptions.Location = New Point(15, 161)
        Me.gCorrelationSize.Location = New Point(15, 200)
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Releases the bitmap the image window is showing and closes the window, since this form is
    ''' the one that fills it.
    ''' </summary>
    Private Sub FRRegistration_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not m_ImageFrm Is Nothing Then
            If Not m_ImageFrm.img.Image Is Nothing Then
                m_ImageFrm.img.Image.Dispose()
            End If
            m_ImageFrm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Switches the cursor on both this form and the image window, because long steps leave the
    ''' user looking at either one.
    ''' </summary>
    Private Sub SetCursor(ByVal c As Cursor)
        Me.Cursor = c
        If Not m_ImageFrm Is Nothing Then
            m_ImageFrm.Cursor = c
        End If
    End Sub

    ''' <summary>
    ''' Starts the chosen alignment method. The automatic method runs to the end at once. The manual
    ''' and correlation methods only prepare their state here, and the actual work happens later on
    ''' clicks in the image window through SelectStar.
    ''' </summary>
    Private Sub cmdCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalibrate.Click
        Select Case slcMethod.SelectedIndex
            Case 0
                alignMethod = alignMethods.TwoStarsAuto
                Call AutoFndStars()
            Case 1
                alignMethod = alignMethods.TwoStarsManual
                Call ManualFndStars()
            Case 2
                alignMethod = alignMethods.Correlate
                Call Correlation()
        End Select
    End Sub

    ''' <summary>
    ''' In the selected reference frame, finds the two light sources farthest apart, raising the
    ''' detection threshold by 10 until that distance exceeds half the frame width. In every other
    ''' frame it then looks for any pair whose separation is within 3 pixels of that distance, and
    ''' records its slope and anchor star in angulos. A frame with no match after 4 seconds ends the
    ''' search with a message; if every frame matches, RotateImages stacks them.
    ''' </summary>
    Private Sub AutoFndStars()
        Dim msg As String = ""
        msg += "ADVERTENCIA: La selección automática no funciona en " + vbCrLf
        msg += "todas las ocasiones. En tal caso puedes seleccionar" + vbCrLf
        msg += "las estrellas manualmente."
        MsgBox(msg)
        Call SetCursor(Cursors.WaitCursor)
        ' With no frame selected, the Else branch at the end stacks the frames without alignment.
        Dim bRes As Boolean = True
        If bRes And lstImage.SelectedIndices.Count > 0 Then
            Dim StarFound As Boolean = False
            Dim bFound As Boolean = False
            Dim lowerLimit As Integer
            Dim newDist As Double
            Dim X, Y As Integer
            Dim IniProcTime As Date = Now
            Dim FoundStars As New Astrometry.AstrometryData
            Dim IniZoneDist As Integer = 20
            If IsNumeric(TBorderDist.Text) Then IniZoneDist = TBorderDist.Text
            Dim MaxStarRad As Integer = 15
            If IsNumeric(TMaxStarRad.Text) Then MaxStarRad = TMaxStarRad.Text
            Dim CntrRad As Integer = 20
            If IsNumeric(TRadArea.Text) Then CntrRad = TRadArea.Text
            Dim Intencity As Double = 0
            Dim ThresholdReduction As Integer = 200
            Dim Ang As Double
            Dim idxP1, idxP2 As Integer
            Dim minLmphy As Integer

            minLmphy = 50
            ' Starting detection threshold, converted implicitly from the text box. Unlike the
            ' three settings above, it has no IsNumeric check and no default.
            lowerLimit = TidxBR.Text

            Do
                ' Reset on each pass of this loop, so only the entry from the last pass, the one
                ' with a wide enough pair, stays as angulos(0) for the reference frame.
                angulos = New ArrayList()

                m_ImageFrm.Text = lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text
                Dim auxBmp As New Bitmap(lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text)
                ' The reference pair must be more than half the frame width apart. For example, in
                ' a frame 1024 pixels wide the two stars must be more than 512 pixels apart, or
                ' the threshold is raised and detection repeats.
                minLmphy = auxBmp.Width / 2
                If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
                ' Each retry raises the threshold by 10 until at least two sources are found,
                ' since a pair is needed to measure distance and angle.
                Do
                    FoundStars.FoundStars.Rows.Clear()
                    m_ImageFrm.img.Image = General.AstroUtils.FindLightsSources(auxBmp, lowerLimit, FoundStars.FoundStars, MaxStarRad, ThresholdReduction, 15, CntrRad, IniZoneDist, False)
                    If FoundStars.FoundStars.Rows.Count < 2 Then lowerLimit += 10
                Loop Until FoundStars.FoundStars.Rows.Count > 1
                m_ImageFrm.img.Refresh()
                Intencity = 0

                ' Checks every pair once (Y always after X) and keeps the largest Euclidean
                ' distance in Intencity, along with the pair's row indices. For example, stars at
                ' (10,20) and (310,420) are sqrt(300² + 400²) = 500 pixels apart.
                With FoundStars.FoundStars.Rows
                    For X = 0 To .Count - 2
                        For Y = X + 1 To .Count() - 1
                            newDist = (.Item(X).Item("LocalX") - .Item(Y).Item("LocalX")) * _
                                (.Item(X).Item("LocalX") - .Item(Y).Item("LocalX"))
                            newDist = newDist + (.Item(X).Item("LocalY") - .Item(Y).Item("LocalY")) * _
                                (.Item(X).Item("LocalY") - .Item(Y).Item("LocalY"))
                            newDist = Math.Sqrt(newDist)
                            If Math.Abs(Intencity) < Math.Abs(newDist) Then
                                idxP1 = X
                                idxP2 = Y
                                Intencity = newDist
                            End If
                        Next
                    Next
                End With

                ' Slope of the line through the two stars. For example, P1 at (100,50) and P2 at
                ' (300,150) give (50−150)/(100−300) = 0.5. The sign does not depend on which star
                ' is P1, so RotateImages can compare slopes between frames.
                Ang = (FoundStars.FoundStars.Rows(idxP1).Item("LocalY") - FoundStars.FoundStars.Rows(idxP2).Item("LocalY")) / _
                    (FoundStars.FoundStars.Rows(idxP1).Item("LocalX") - FoundStars.FoundStars.Rows(idxP2).Item("LocalX"))
                'Si la coordenada X del punto 1 es menor que la del dos 
                '   el Angulo sera positivo. De lo contrario, negativo
                If FoundStars.FoundStars.Rows(idxP1).Item("LocalX") < FoundStars.FoundStars.Rows(idxP2).Item("LocalX") Then
                    angulos.Add(New Object() {Ang, FoundStars.FoundStars.Rows(idxP1).Item("LocalX"), FoundStars.FoundStars.Rows(idxP1).Item("LocalY")})
                Else
                    angulos.Add(New Object() {Ang, FoundStars.FoundStars.Rows(idxP2).Item("LocalX"), FoundStars.FoundStars.Rows(idxP2).Item("LocalY")})
                End If

                ' The accepted distance stays in Intencity and becomes the separation every other
                ' frame's pair must match.
                If Intencity > minLmphy Then
                    StarFound = True
                Else
                    lowerLimit += 10
                End If
            Loop Until StarFound

            ' The reference frame goes first so that StarsIndices(0) lines up with angulos(0).
            StarsIndices = New ArrayList
            StarsIndices.Add(lstImage.SelectedIndices(0))
            m_ImageFrm.img.Refresh()
            For cuadro As Integer = 0 To lstImage.Items.Count - 1
                'procesar las imágenes
                If cuadro <> lstImage.SelectedIndices(0) Then
                    Dim IniTime As Date = Now
                    StarsIndices.Add(cuadro)
                    ' Each frame starts from the threshold that worked for the reference frame and
                    ' raises it from there.
                    Dim lThreshold As Integer = lowerLimit
                    Dim cImag As New Bitmap(lstImage.Items.Item(cuadro).SubItems.Item(1).Text)
                    Dim patternLowSource As Integer
                    Dim patternUpSource As Integer
                    'Initial value
                    bFound = False
                    Dim TimerWait As Date
                    Do
                        FoundStars.FoundStars.Rows.Clear()
                        General.AstroUtils.FindLightsSources(cImag, lThreshold, FoundStars.FoundStars, MaxStarRad, ThresholdReduction, 15, CntrRad, IniZoneDist, False)
                        If FoundStars.FoundStars.Rows.Count < 2 Then lThreshold += 10
                        ' Gives up on all remaining frames when fewer than two sources are still
                        ' found after 4 seconds on this frame.
                        If FoundStars.FoundStars.Rows.Count < 2 AndAlso Now.Ticks - IniTime.Ticks > 2000 * 20000 Then GoTo lblFinish
                        If FoundStars.FoundStars.Rows.Count > 1 Then

                            With FoundStars.FoundStars.Rows()
                                For patternLowSource = 0 To .Count - 2
                                    For patternUpSource = patternLowSource + 1 To .Count() - 1
                                        newDist = (.Item(patternLowSource).Item("LocalX") - .Item(patternUpSource).Item("LocalX")) * _
                                            (.Item(patternLowSource).Item("LocalX") - .Item(patternUpSource).Item("LocalX"))
                                        newDist = newDist + (.Item(patternLowSource).Item("LocalY") - .Item(patternUpSource).Item("LocalY")) * _
                                            (FoundStars.FoundStars.Rows(patternLowSource).Item("LocalY") - .Item(patternUpSource).Item("LocalY"))
                                        newDist = Math.Sqrt(newDist)
                                        ' The first pair within 3 pixels of the reference distance
                                        ' is accepted, with no further check that it is the same
                                        ' two stars. For example, a reference of 500.0 and a pair
                                        ' at 498.2 differ by 1.8 and match, while a pair at 503.5
                                        ' does not.
                                        If Math.Abs(Intencity - newDist) < 3 Then
                                            bFound = True
                                            idxP1 = patternLowSource
                                            idxP2 = patternUpSource
                                            ' Jumps past the timeout check directly to the block
                                            ' that records the matched pair.
                                            GoTo lblContinue
                                        End If
                                    Next
                                Next
                            End With
                            ' No pair matched at this threshold, so it is raised by 10 and
                            ' detection repeats on the same frame.
                            If Not bFound Then lThreshold += 10

                            TimerWait = Now
                            ' Ticks are 100 ns, so 2000 * 20000 = 40,000,000 ticks = 4 seconds per
                            ' frame, counted from IniTime. On timeout, all remaining frames are
                            ' abandoned and the failure message is shown. Passes that found fewer
                            ' than two sources check the same limit above.
                            If TimerWait.Ticks - IniTime.Ticks > 2000 * 20000 Then
                                GoTo lblFinish
                            End If
lblContinue:
                            If bFound Then
                                'Calcular angulo y agregarlo al arreglo
                                Ang = (FoundStars.FoundStars.Rows(idxP1).Item("LocalY") - FoundStars.FoundStars.Rows(idxP2).Item("LocalY")) / _
                                    (FoundStars.FoundStars.Rows(idxP1).Item("LocalX") - FoundStars.FoundStars.Rows(idxP2).Item("LocalX"))
                                'Si la coordenada X del punto 1 es menor que la del dos 
                                '   el Angulo sera positivo. De lo contrario, negativo
                                If FoundStars.FoundStars.Rows(idxP1).Item("LocalX") < FoundStars.FoundStars.Rows(idxP2).Item("LocalX") Then
                                    angulos.Add(New Object() {Ang, FoundStars.FoundStars.Rows(idxP1).Item("LocalX"), FoundStars.FoundStars.Rows(idxP1).Item("LocalY")})
                                Else
                                    angulos.Add(New Object() {Ang, FoundStars.FoundStars.Rows(idxP2).Item("LocalX"), FoundStars.FoundStars.Rows(idxP2).Item("LocalY")})
                                End If
                                ' Marks both matched stars on the frame copy: a red circle at the
                                ' detected radius, a yellow circle at twice the radius, and a red
                                ' centre pixel. The marked frame then replaces the window image.
                                Dim gr As Graphics = Graphics.FromImage(cImag)
                                gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                                gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                                With FoundStars.FoundStars.Rows
                                    Dim p As Point = New Point(.Item(idxP1).Item("LocalX"), _
                                                                     .Item(idxP1).Item("LocalY"))
                                    Dim pUL As Point = New Point(.Item(idxP1).Item("pULX"), _
                                                                     .Item(idxP1).Item("pULY"))
                                    Dim pBR As Point = New Point(.Item(idxP1).Item("pBRX"), _
                                                                     .Item(idxP1).Item("pBRY"))
                                    Dim Radious As Integer = .Item(idxP1).Item("Radious")

                                    'La primera
                                    gr.DrawEllipse(New Pen(Color.Red), General.FindCircleRect(p.X, p.Y, Radious))
                                    gr.DrawEllipse(New Pen(Color.Yellow), General.FindCircleRect(p.X, p.Y, Radious * 2))

                                    cImag.SetPixel(p.X, p.Y, Color.Red)

                                    'La segunda
                                    p = New Point(.Item(idxP2).Item("LocalX"), _
                                                      .Item(idxP2).Item("LocalY"))
                                    pUL = New Point(.Item(idxP2).Item("pULX"), _
                                                      .Item(idxP2).Item("pULY"))
                                    pBR = New Point(.Item(idxP2).Item("pBRX"), _
                                                      .Item(idxP2).Item("pBRY"))
                                    Radious = .Item(idxP2).Item("Radious")

                                    gr.DrawEllipse(New Pen(Color.Red), General.FindCircleRect(p.X, p.Y, Radious))
                                    gr.DrawEllipse(New Pen(Color.Yellow), General.FindCircleRect(p.X, p.Y, Radious * 2))

                                    cImag.SetPixel(p.X, p.Y, Color.Red)
                                End With

                                gr.Dispose()
                                m_ImageFrm.Text = lstImage.Items(cuadro).SubItems(1).Text
                                If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
                                ' The window now owns cImag, and it is disposed when the next
                                ' image replaces it.
                                m_ImageFrm.img.Image = cImag
                                m_ImageFrm.Refresh()
                            End If
                        End If
                        ' Leaves the retry loop only on a match. Otherwise Loop Until False
                        ' repeats detection with the raised threshold, until a match or the
                        ' timeout.
                        If bFound Then Exit Do
                    Loop Until False
                End If
            Next
' Reached after the last frame or by the timeout jump. bFound then reflects only the frame
' processed last, and with a single frame in the list the loop body never runs, so bFound stays
' False and the failure message appears.
lblFinish:
            m_ImageFrm.Refresh()
            If bFound Then
                ' angulos and StarsIndices now hold one entry per frame, in matching order, which
                ' is what RotateImages expects.
                RotateImages()
                Dim EndTime As Date = Now
            Else
                Call SetCursor(Cursors.Default)
                msg = "No es posible el alineamiento automático." + vbCrLf
                msg += "Esto suele ocurrir cuando las estrellas elegidas del cuadro inicial" + vbCrLf
                msg += "no se pueden encontrar en otro cuadro debido a la rotación." + vbCrLf
                msg += "Intente cambiar las opciones de alineamiento," + vbCrLf
                msg += "cambiar el cuadro inicial o utilizar la opción manual."
                MsgBox(msg)
            End If
        Else
            Call SetCursor(Cursors.Default)
            Call Stack()
        End If
    End Sub

    ''' <summary>
    ''' Starts the first manual pass at the selected frame and clears all star lists. From here,
    ''' each click goes through SelectStar to ProccessPoint, which records the star and moves to the
    ''' next frame.
    ''' </summary>
    Private Sub ManualFndStars()
        'Guardar el primer cuadro que se ha seleccionado
        If lstImage.SelectedIndices.Count > 0 Then
            'Colocando la pasada en 1
            idxBase = lstImage.SelectedIndices(0)
            Stars1 = New ArrayList
            StarsIndices = New ArrayList
            Stars2 = New ArrayList
            angulos = New ArrayList
            Pasada = 1
            ShowImage()
            MsgBox("Selección manual." + vbCrLf + "Seleccione en cada cuadro la primera estrella de referencia.")
        End If
    End Sub

    ''' <summary>
    ''' Only records the starting frame and shows it. The user's next click in the image window
    ''' reaches CorrelateImages with the clicked position, which becomes the centre of the reference
    ''' zone.
    ''' </summary>
    Private Sub Correlation()
        'Guardar el primer cuadro que se ha seleccionado
        If lstImage.SelectedItems.Count > 0 Then
            'Colocando la pasada en 1
            idxBase = lstImage.SelectedIndices(0)
            Pasada = 1
            ShowImage()
            MsgBox("Seleccione una zona de referencia.")
        End If
    End Sub

    ''' <summary>
    ''' Cuts a FDim-square zone around the clicked point from the calibrated reference frame. For
    ''' every other calibrated frame, Corr finds the shift that best matches that zone and returns
    ''' the frame moved by it, and the result is added to a running sum that is shown as an average
    ''' after each frame. EndStack finishes the result.
    ''' </summary>
    Private Sub CorrelateImages(ByVal x As Integer, ByVal y As Integer)
        If lstImage.SelectedItems.Count = 0 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Dim idxStack As Integer = lstImage.SelectedItems(0).Index
        ' The shifted frames are written to disk when saving is requested or when sigma clipping
        ' is on, because SigmaClipping reads them back from tmpLocalPath.
        Dim bSave As Boolean = chkSaveCalImages.Checked OrElse chkSigmaReject.Checked
        If bSave Then
            tmpLocalPath = General.ExtractPath(lstImage.Items(idxStack).SubItems(1).Text) + "out\"
            If Not IO.Directory.Exists(tmpLocalPath) Then IO.Directory.CreateDirectory(tmpLocalPath)
        End If
        FDim = FFTSize()
        Dim FDimR As Integer = FDim / 2
        Dim auxFirstImg As New Bitmap(lstImage.Items(idxStack).SubItems(1).Text)
        Call ComposeImage(auxFirstImg, True)
        If bSave Then auxFirstImg.Save(tmpLocalPath + "OUT" + idxStack.ToString + ".bmp", Drawing.Imaging.ImageFormat.Bmp)

        Dim stackedImg As RealRGBImage = New RealRGBImage()
        stackedImg = stackedImg.FromBitmap(auxFirstImg)
        If chkMaxReject.Checked Then stackedImg.InitRejectMax()

        Dim tmp As String

        ' Clamps the zone so it stays inside the frame. For example, with FDim 128 in an 800×600
        ' frame, a click at (40,300) gives xCnt −24, which becomes 0, and yCnt 236. A click at x
        ' 780 gives xCnt 716, and since 716 + 128 > 800 it becomes 800 − 128 − 1 = 671.
        Dim xCnt As Single = x - FDimR
        Dim yCnt As Single = y - FDimR
        If xCnt < 0 Then xCnt = 0
        If xCnt + FDim > auxFirstImg.Width Then xCnt = auxFirstImg.Width - FDim - 1
        If yCnt < 0 Then yCnt = 0
        If yCnt + FDim > auxFirstImg.Height Then yCnt = auxFirstImg.Height - FDim - 1

        ' Drawing the whole reference frame at (−xCnt,−yCnt) places the chosen zone at the origin
        ' of this FDim-square bitmap. Corr uses it as the pattern to match.
        Dim testBmp As Bitmap = New Bitmap(FDim, FDim, auxFirstImg.PixelFormat)
        testBmp.SetResolution(auxFirstImg.HorizontalResolution, auxFirstImg.VerticalResolution)
        Dim gr As Graphics = Graphics.FromImage(testBmp)
        gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        gr.DrawImage(auxFirstImg, -xCnt, -yCnt)
        gr.Dispose()

        tmp = ""

        Dim c As Integer
        For c = 0 To lstImage.Items.Count - 1
            If c <> idxStack Then
                m_ImageFrm.Text = "Promediando " + General.ExtractName(lstImage.Items(c).SubItems(1).Text)
                Dim auxBmp As New Bitmap(lstImage.Items(c).SubItems(1).Text)
                Call ComposeImage(auxBmp)
                Dim destBmp As Bitmap = Corr(testBmp, auxBmp, xCnt, yCnt)
                If bSave Then destBmp.Save(tmpLocalPath + "OUT" + c.ToString + ".bmp", Drawing.Imaging.ImageFormat.Bmp)
                stackedImg.AddImage(destBmp)
                ' A clone is divided for display, so the running sum in stackedImg stays undivided
                ' for the next frame and for EndStack.
                Dim stkImg As RealRGBImage = CType(stackedImg.Clone(), RealRGBImage)
                ' Number of frames in the sum so far: the reference plus every non-reference frame
                ' up to c. For example, with idxStack 3, c = 0 gives 2 and c = 4 gives 5
                ' (reference plus frames 0, 1, 2 and 4).
                Dim nAdded As Integer = IIf(c < idxStack, c + 2, c + 1)
                stkImg.Divide(nAdded, nAdded, nAdded)
                Dim bmpStack As Bitmap = stkImg.ToBitmap()
                stkImg.Dispose()
                stkImg = Nothing
                If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
                m_ImageFrm.img.Image = bmpStack
                m_ImageFrm.img.Refresh()
                auxBmp.Dispose()
                destBmp.Dispose()
            End If
        Next
        ' EndStack receives the raw sum, not the average.
        Call EndStack(stackedImg)
        Call SetCursor(Cursors.Default)
    End Sub

    ''' <summary>
    ''' Applies the optional rejections to the sum and keeps a clone in imgStack for later slider
    ''' changes. It then divides by the BarStack value, optionally stretches the histogram, and
    ''' shows the result.
    ''' </summary>
    Private Sub EndStack(ByRef CStack As RealRGBImage)
        If chkSigmaReject.Checked Then Call SigmaClipping(CStack)
        If chkMaxReject.Checked Then CStack.RejectMax()
        m_ImageFrm.Text = "Finalizando promedio"
        imgStack = CType(CStack.Clone(), RealRGBImage)
        bStack = True
        Dim shrp As Double
        ' After frames are added or removed, BarStack equals the frame count, so this divisor
        ' gives the mean. For example, with 10 frames a value of 5 makes every pixel twice the
        ' mean.
        shrp = BarStack.Value
        CStack.Divide(shrp, shrp, shrp)
        If chkHistoStretch.Checked Then CStack.HistoStretch()
        Dim ImgRes As Bitmap = CStack.ToBitmap
        If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
        m_ImageFrm.Image = ImgRes
        m_ImageFrm.Text = "Imagen promedio"
    End Sub

    ''' <summary>
    ''' Rebuilds CStack from the saved OUT&lt;n&gt;.bmp files under tmpLocalPath. It computes each
    ''' pixel's mean and population standard deviation, then sums the frames again, replacing any
    ''' value farther than one sigma from the mean with the mean.
    ''' </summary>
    Private Sub SigmaClipping(ByRef CStack As RealRGBImage)
        Dim blue As Single, green As Single, red As Single
        Dim SigmaBlue As Single, SigmaGreen As Single, SigmaRed As Single
        Dim avrgBlue As Single, avrgGreen As Single, avrgRed As Single
        Dim Col1Byte As Boolean
        Dim i, j, ImgHeight, ImgWidth As Integer
        Dim Ksigma As Single = 3.0F
        Dim dif As Single

        Dim redStrd, grnStrd As Integer
        ' Expects one saved file for each list index from 0 to count − 1, matching the
        ' OUT<index>.bmp names written by RotateImages and CorrelateImages.
        Dim numImages As Integer = lstImage.Items.Count
        Dim s As String

        ImgHeight = CStack.Height
        ImgWidth = CStack.Width
        Dim sigmaStack As RealRGBImage = New RealRGBImage(ImgWidth, ImgHeight)
        Dim avrgStack As RealRGBImage = CType(CStack.Clone(), RealRGBImage)
        ' Mean of the frames for each pixel. The comparisons below scale each byte by 1/255, so
        ' this mean is compared on a 0–1 scale.
        avrgStack.Divide(numImages, numImages, numImages)
        s = ""
        Dim c As Integer
        For c = 0 To numImages - 1
            s += "."
            If s.Length > 20 Then s = ""
            m_ImageFrm.Text = "Calculando Sigma" + s
            Dim auxBmp As New Bitmap(tmpLocalPath + "OUT" + c.ToString + ".bmp")
            ' Set for each file in this loop. The second loop below reuses the value left from the
            ' last file read here.
            Col1Byte = (auxBmp.PixelFormat = PixelFormat.Format8bppIndexed)

            ' Locks a region the size of the stack, so each saved frame must be at least that
            ' large.
            Dim bmpData As BitmapData = auxBmp.LockBits(New Rectangle(0, 0, ImgWidth, ImgHeight), ImageLockMode.ReadOnly, auxBmp.PixelFormat)
            If Col1Byte Then
                For j = 0 To ImgHeight - 1
                    redStrd = bmpData.Stride * j
                    For i = 0 To ImgWidth - 1
                        ' For 8-bit indexed frames, the single byte is read as the red channel
                        ' only.
                        red = Marshal.ReadByte(bmpData.Scan0, redStrd)
                        dif = red / 255.0F - avrgStack.DataR(j, i)
                        sigmaStack.DataR(j, i) += dif * dif
                        redStrd += 1
                    Next
                Next
            Else
                For j = 0 To ImgHeight - 1
                    grnStrd = bmpData.Stride * j
                    For i = 0 To ImgWidth - 1
                        ' Steps three bytes per pixel, reading blue, green and red in that order,
                        ' as GDI+ stores 24-bit pixels. Each row restarts at Stride × j because
                        ' rows can be padded.
                        blue = Marshal.ReadByte(bmpData.Scan0, grnStrd)
                        dif = blue / 255.0F - avrgStack.DataB(j, i)
                        sigmaStack.DataB(j, i) += dif * dif
                        grnStrd += 1
                        green = Marshal.ReadByte(bmpData.Scan0, grnStrd)
                        dif = green / 255.0F - avrgStack.DataG(j, i)
                        sigmaStack.DataG(j, i) += dif * dif
                        grnStrd += 1
                        red = Marshal.ReadByte(bmpData.Scan0, grnStrd)
                        dif = red / 255.0F - avrgStack.DataR(j, i)
                        sigmaStack.DataR(j, i) += dif * dif
                        grnStrd += 1
                    Next
                Next
            End If
            auxBmp.UnlockBits(bmpData)
            auxBmp.Dispose()
            auxBmp = Nothing
        Next
        For j = 0 To ImgHeight - 1
            For i = 0 To ImgWidth - 1
                ' Population standard deviation, dividing by N. For example, values 0.2, 0.4 and
                ' 0.6 have mean 0.4, squared deviations 0.04, 0 and 0.04, and sigma sqrt(0.08/3) ≈
                ' 0.163.
                sigmaStack.DataR(j, i) = Math.Sqrt(sigmaStack.DataR(j, i) / numImages)
                sigmaStack.DataG(j, i) = Math.Sqrt(sigmaStack.DataG(j, i) / numImages)
                sigmaStack.DataB(j, i) = Math.Sqrt(sigmaStack.DataB(j, i) / numImages)
            Next
        Next

        s = ""
        If s.Length > 20 Then s = ""
        m_ImageFrm.Text = "Recorte Sigma" + s
        CStack.Clean()
        s += "."
        If s.Length > 20 Then s = ""
        m_ImageFrm.Text = "Recorte Sigma" + s
        For c = 0 To numImages - 1
            s += "."
            If s.Length > 20 Then s = ""
            m_ImageFrm.Text = "Recorte Sigma" + s
            Dim auxBmp As New Bitmap(tmpLocalPath + "OUT" + c.ToString + ".bmp")
            Dim bmpData As BitmapData = auxBmp.LockBits(New Rectangle(0, 0, ImgWidth, ImgHeight), ImageLockMode.ReadOnly, auxBmp.PixelFormat)

            If Col1Byte Then
                For j = 0 To ImgHeight - 1
                    redStrd = bmpData.Stride * j
                    For i = 0 To ImgWidth - 1
                        red = Marshal.ReadByte(bmpData.Scan0, redStrd)
                        SigmaRed = sigmaStack.DataR(j, i)
                        red = red / 255.0F
                        avrgRed = avrgStack.DataR(j, i)
                        ' For example, with mean 0.40 and sigma 0.16, a value of 0.70 deviates by
                        ' 0.30, which exceeds sigma, so 0.40 is added instead. A value of 0.50
                        ' deviates by 0.10 and is added unchanged.
                        red = IIf(Math.Abs(red - avrgRed) > SigmaRed, avrgRed, red)
                        CStack.DataR(j, i) += red
                        redStrd += 1
                    Next
                Next
            Else
                For j = 0 To ImgHeight - 1
                    grnStrd = bmpData.Stride * j
                    For i = 0 To ImgWidth - 1
                        blue = Marshal.ReadByte(bmpData.Scan0, grnStrd)
                        SigmaBlue = sigmaStack.DataB(j, i)
                        blue = blue / 255.0F
                        avrgBlue = avrgStack.DataB(j, i)
                        blue = IIf(Math.Abs(blue - avrgBlue) > SigmaBlue, avrgBlue, blue)
                        CStack.DataB(j, i) += blue
                        grnStrd += 1
                        green = Marshal.ReadByte(bmpData.Scan0, grnStrd)
                        SigmaGreen = sigmaStack.DataG(j, i)
                        green = green / 255.0F
                        avrgGreen = avrgStack.DataG(j, i)
                        green = IIf(Math.Abs(green - avrgGreen) > SigmaGreen, avrgGreen, green)
                        CStack.DataG(j, i) += green
                        grnStrd += 1
                        red = Marshal.ReadByte(bmpData.Scan0, grnStrd)
                        SigmaRed = sigmaStack.DataR(j, i)
                        red = red / 255.0F
                        avrgRed = avrgStack.DataR(j, i)
                        red = IIf(Math.Abs(red - avrgRed) > SigmaRed, avrgRed, red)
                        CStack.DataR(j, i) += red
                        grnStrd += 1
                    Next
                Next
            End If
            auxBmp.UnlockBits(bmpData)
            auxBmp.Dispose()
            auxBmp = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Cuts the FDim-square zone at (xIni,yIni) from img and correlates it with the reference zone
    ''' FI; x and y receive the position of the correlation peak. It then redraws the whole of img
    ''' shifted by the peak offset into a new bitmap of the same size, which the caller must
    ''' dispose.
    ''' </summary>
    Private Function Corr(ByVal FI As Bitmap, ByVal img As Bitmap, ByVal xIni As Integer, ByVal yIni As Integer) As Bitmap
        'FI sera la imagen a la cual le buscaremos la correlación
        Dim FImgR As Integer = FDim / 2
        Dim zoneBmp = New Bitmap(FDim, FDim, img.PixelFormat)
        zoneBmp.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        Dim gr As Graphics = Graphics.FromImage(zoneBmp)
        gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        gr.DrawImage(img, -xIni, -yIni)
        gr.Dispose()

        Dim FIComImg As New ComplexRGBImage
        ' Correlation is run on a clone, so the reference zone bitmap is reused unchanged for
        ' every frame.
        FIComImg = FIComImg.FromBitmap(CType(FI.Clone, Bitmap), True)
        Dim x, y, XOffset, YOffset As Integer
        FIComImg.Correlation(zoneBmp, x, y)
        zoneBmp.Dispose()
        FIComImg.Dispose()
        ' The correlation lattice wraps around, so peak indices at or past half the zone size mean
        ' negative shifts. For example, with FDim 128, a peak at (120,5) gives XOffset −8 and
        ' YOffset 5.
        If x >= FImgR And y >= FImgR Then
            XOffset = x - FDim
            YOffset = y - FDim
        ElseIf x >= FImgR And y < FImgR Then
            XOffset = x - FDim
            YOffset = y
        ElseIf x < FImgR And y >= FImgR Then
            XOffset = x
            YOffset = y - FDim
        ElseIf x < FImgR And y < FImgR Then
            XOffset = x
            YOffset = y
        End If
        'Now draw the actual image with offset XOffset and YOffset
        Dim NewImg As Bitmap = New Bitmap(img.Width, img.Height, img.PixelFormat)
        gr = Graphics.FromImage(NewImg)
        gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' DrawImage maps the source's upper-left, upper-right and lower-left corners to these
        ' three points, so equal offsets on all three give a pure translation.
        Dim ptrA As New Point(XOffset, YOffset)
        Dim ptrB As New Point(img.Width + XOffset, YOffset)
        Dim ptrC As New Point(XOffset, img.Height + YOffset)

        Dim DestinationPoints() As Point = New Point() {ptrA, ptrB, ptrC}

        gr.DrawImage(img, DestinationPoints)

        gr.Dispose()

        Return NewImg
    End Function

    ''' <summary>
    ''' The first checked size wins, in the order 64, 128, 256.
    ''' </summary>
    Private Function FFTSize() As Integer
        If chkFFT64.Checked Then Return 64
        If chkFFT128.Checked Then Return 128
        If chkFFT256.Checked Then Return 256
    End Function

    ''' <summary>
    ''' Builds the stack for the two-star methods. The reference frame is taken as is. Each other
    ''' frame is rotated about the frame centre by the difference between the reference slope angle
    ''' and its own, then shifted so its rotated anchor star lands on the reference anchor. Each
    ''' result is added to a running sum, shown as an average after each frame, and passed to
    ''' EndStack.
    ''' </summary>
    Private Sub RotateImages()
        Me.Cursor = Cursors.WaitCursor
        Dim idxStack As Integer
        Dim bSave As Boolean = chkSaveCalImages.Checked OrElse chkSigmaReject.Checked
        If bSave Then
            tmpLocalPath = General.ExtractPath(lstImage.Items(StarsIndices(0)).SubItems(1).Text) + "out\"
            If Not IO.Directory.Exists(tmpLocalPath) Then IO.Directory.CreateDirectory(tmpLocalPath)
        End If
        idxStack = StarsIndices(0)
        Dim auxFirstImg As New Bitmap(lstImage.Items(idxStack).SubItems(1).Text)
        Call ComposeImage(auxFirstImg, True)
        If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
        m_ImageFrm.img.Image = auxFirstImg
        m_ImageFrm.img.Refresh()
        If bSave Then auxFirstImg.Save(tmpLocalPath + "OUT" + idxStack.ToString + ".bmp", Drawing.Imaging.ImageFormat.Bmp)

        Dim stackedImg As New RealRGBImage()
        stackedImg = stackedImg.FromBitmap(auxFirstImg)
        If chkMaxReject.Checked Then stackedImg.InitRejectMax()

        Dim ang As Double
        Dim X, Y As Integer
        Dim XMiddle As Double = auxFirstImg.Width / 2
        Dim YMiddle As Double = auxFirstImg.Height / 2
        Dim tmp As Double, tm2 As Double

        ' Entry c of angulos and of StarsIndices describe the same frame, and index 0 is the
        ' reference, so the loop starts at 1.
        N = angulos.Count()
        For c As Integer = 1 To N - 1
            idxStack = StarsIndices(c)
            m_ImageFrm.Text = "Promediando " + General.ExtractName(lstImage.Items(idxStack).SubItems(1).Text)
            Dim auxBmp As New Bitmap(lstImage.Items(idxStack).SubItems(1).Text)
            Call ComposeImage(auxBmp)
            'Calcular angulo y rotacion en X e Y
            ang = Math.Atan(angulos(0)(0)) - Math.Atan(angulos(c)(0))
            While ang < 0
                ang += 2 * Math.PI
            End While
            While ang > 2 * Math.PI
                ang -= 2 * Math.PI
            End While
            X = angulos(c)(1)
            Y = angulos(c)(2)
            ' RotAng works on Integers, so the rotated anchor is rounded to whole pixels before
            ' the translation is taken.
            RotAng(X, Y, ang, XMiddle, YMiddle)
            ' Translation that moves the rotated anchor onto the reference anchor, for example
            ' (200,150) − (195,158) = (5,−8).
            X = angulos(0)(1) - X
            Y = angulos(0)(2) - Y

            Dim destBmp As Bitmap = New Bitmap(auxBmp.Width, auxBmp.Height, auxBmp.PixelFormat)
            Dim gr As Graphics = Graphics.FromImage(destBmp)
            gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            tmp = 0
            tm2 = 0
            RotAng(tmp, tm2, ang, XMiddle, YMiddle)
            ' Rotates the corners (0,0), (W,0) and (0,H) and shifts them by the translation.
            ' DrawImage uses the three points as upper-left, upper-right and lower-left. tmp and
            ' tm2 are Double, so VB converts them to Integer for the ByRef call and back.
            Dim ptrX As New Point(tmp + X, tm2 + Y)
            tmp = auxBmp.Width
            tm2 = 0
            RotAng(tmp, tm2, ang, XMiddle, YMiddle)
            Dim ptrA As New Point(tmp + X, tm2 + Y)
            tmp = 0
            tm2 = auxBmp.Height
            RotAng(tmp, tm2, ang, XMiddle, YMiddle)
            Dim ptrB As New Point(tmp + X, tm2 + Y)

            Dim DestinationPoints() As Point = New Point() {ptrX, ptrA, ptrB}

            gr.DrawImage(auxBmp, DestinationPoints)
            gr.Dispose()

            ' Files here are named by list index, like the reference frame.
            If bSave Then destBmp.Save(tmpLocalPath + "OUT" + idxStack.ToString + ".bmp", Drawing.Imaging.ImageFormat.Bmp)
            stackedImg.AddImage(destBmp)
            Dim stkImg As RealRGBImage = CType(stackedImg.Clone(), RealRGBImage)
            ' The sum now holds c + 1 frames: the reference plus frames 1 through c.
            stkImg.Divide(c + 1, c + 1, c + 1)
            Dim bmpStack As Bitmap = stkImg.ToBitmap()
            stkImg.Dispose()
            stkImg = Nothing
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.img.Image = bmpStack
            m_ImageFrm.img.Refresh()
            auxBmp.Dispose()
            destBmp.Dispose()
        Next

        Call EndStack(stackedImg)
        Call SetCursor(Cursors.Default)
    End Sub

    ''' <summary>
    ''' Rotates (X,Y) in place about (xMid,yMid), measuring the vertical offset as yMid − Y. With an
    ''' angle of 0 the point is unchanged. For example, with centre (100,100) and an angle of π/2,
    ''' the point (150,100) moves to (100,150). The results are rounded to Integer.
    ''' </summary>
    Private Sub RotAng(ByRef X As Integer, ByRef Y As Integer, ByVal Angulo As Double, ByVal xMid As Integer, ByVal yMid As Integer)
        Dim tmp As Integer = X
        Dim tmp2 As Integer = Y

        X = xMid + ((tmp - xMid) * Math.Cos(Angulo) + Math.Sin(Angulo) * (yMid - tmp2))
        Y = yMid + ((tmp - xMid) * Math.Sin(Angulo) - Math.Cos(Angulo) * (yMid - tmp2))

    End Sub

    ''' <summary>
    ''' Averages frames without alignment. It starts from the calibrated selected frame, adds each
    ''' calibrated list frame whose index differs from idxStack, and divides by the list count. The
    ''' preview inside the loop shows the undivided sum.
    ''' </summary>
    Private Sub Stack()
        If lstImage.SelectedIndices.Count = 0 Then Exit Sub

        Dim idxStack As Integer = lstImage.SelectedIndices(0)
        Dim auxFirstImg As New Bitmap(lstImage.Items(idxStack).SubItems(1).Text)
        Call ComposeImage(auxFirstImg, True)
        m_ImageFrm.img.Image = auxFirstImg
        m_ImageFrm.img.Refresh()

        Dim stackedImg As New RealRGBImage()
        stackedImg = stackedImg.FromBitmap(auxFirstImg)

        idxStack = 1

        Dim total As Integer = lstImage.Items.Count()
        For c As Integer = 0 To total - 1
            If c <> idxStack Then
                m_ImageFrm.Text = "Promediando " + General.ExtractName(lstImage.Items(c).SubItems(1).Text)
                Dim auxBmp As New Bitmap(lstImage.Items(c).SubItems(1).Text)
                Call ComposeImage(auxBmp)
                stackedImg.AddImage(auxBmp)
                If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
                m_ImageFrm.img.Image = stackedImg.ToBitmap()
                m_ImageFrm.img.Refresh()
            End If
        Next

        ' The Divide filter is built on the sum, and Apply(total) divides every pixel by the list
        ' count.
        Dim d As New NetImgLib.RealImgFilters.Math.Divide(stackedImg)

        stackedImg = d.Apply(total)

        auxFirstImg = stackedImg.ToBitmap()
        m_ImageFrm.Image = auxFirstImg
    End Sub

    ''' <summary>
    ''' Loads the selected frame, applies calibration, and makes sure the image window exists
    ''' through TestForm. During the second manual pass, it also marks the star chosen in the first
    ''' pass for this frame and, if already picked, the second one.
    ''' </summary>
    Private Sub ShowImage()
        Call SetCursor(Cursors.WaitCursor)
        If lstImage.SelectedIndices.Count > 0 Then
            Dim auxFirstImg As New Bitmap(lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text)
            Call ComposeImage(auxFirstImg)
            TestForm(auxFirstImg, General.ExtractName(lstImage.Items(lstImage.SelectedIndices(0)).SubItems(1).Text))
            If Pasada = 2 Then
                Dim idxActual As Integer
                ' Position of this frame in the visiting order that starts at idxBase and wraps.
                ' For example, with 5 frames and idxBase 3, frame 1 is visited as 3, 4, 0, 1, so
                ' it gets position 5 − 3 + 1 = 3.
                If idxBase <= lstImage.SelectedIndices(0) Then
                    idxActual = lstImage.SelectedIndices(0) - idxBase
                Else
                    idxActual = lstImage.Items.Count() - idxBase + lstImage.SelectedIndices(0)
                End If

                Dim p As Point
                p = New Point(Stars1(idxActual)(0), Stars1(idxActual)(1))

                Dim gr2 As Graphics = Graphics.FromImage(auxFirstImg)
                gr2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                gr2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                gr2.DrawEllipse(New Pen(Color.Red), General.FindCircleRect(p.X, p.Y, 5))
                gr2.DrawEllipse(New Pen(Color.Yellow), General.FindCircleRect(p.X, p.Y, 10))

                auxFirstImg.SetPixel(p.X, p.Y, Color.Red)

                ' A second star exists for this frame only once the second pass has already
                ' reached it.
                If Stars2.Count - 1 >= idxActual Then
                    p = New Point(Stars2(idxActual)(0), Stars2(idxActual)(1))

                    gr2.DrawEllipse(New Pen(Color.Red), General.FindCircleRect(p.X, p.Y, 5))
                    gr2.DrawEllipse(New Pen(Color.Yellow), General.FindCircleRect(p.X, p.Y, 10))

                    auxFirstImg.SetPixel(p.X, p.Y, Color.Red)
                End If

                gr2.Dispose()
            End If
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.Image = auxFirstImg
            m_ImageFrm.Text = lstImage.Items(lstImage.SelectedIndices(0)).SubItems(0).Text
            m_ImageFrm.img.Refresh()
        End If
        Call SetCursor(Cursors.Default)
    End Sub

    ''' <summary>
    ''' Calibrates img in place: it rebuilds the correction images if marked dirty, subtracts the
    ''' dark, then divides by the flat. Frames and masters must share size and pixel format for the
    ''' AForge Subtract filter. The ByRef parameter is replaced by a new bitmap.
    ''' </summary>
    Private Sub ComposeImage(ByRef img As Bitmap, Optional ByVal bCalc As Boolean = False)
        ' Rebuilds the correction images lazily, only when something has changed since the last
        ' build.
        If CalibChanges Then Call CalcCalibrateImages()
        If chkDark.Checked And Not imgResta Is Nothing Then
            Dim d As New AForge.Imaging.Filters.Subtract(imgResta)
            ' The filter returns a new bitmap. The old one is disposed, and the ByRef parameter
            ' now points at the result, so callers must not keep the earlier reference.
            Dim srcImg As Bitmap = img
            img = d.Apply(srcImg)
            srcImg.Dispose()
        End If
        If chkFlat.Checked And Not imgDivisor Is Nothing Then
            ' The flat division goes through RealRGBImage. imgDivisor is normalized in
            ' CalcCalibrateImages whenever the exposure scaling path builds it.
            Dim cImg As New RealRGBImage()
            cImg = cImg.FromBitmap(img)
            Dim d As New NetImgLib.RealImgFilters.Math.Divide(imgDivisor)
            cImg = d.Apply(cImg)
            img.Dispose()
            img = cImg.ToBitmap()
            cImg.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds imgResta and imgDivisor from the masters. When the times are set and dark, flat and
    ''' bias are all present, the dark current (dark − bias) is scaled by exposure time: the
    ''' subtraction image is (dark − bias)·T/Td + bias, and the divisor is flat − ((dark −
    ''' bias)·Tf/Td + bias), normalized. Otherwise each image is built on its own, falling back to
    ''' an unscaled copy of its master.
    ''' </summary>
    Private Sub CalcCalibrateImages()
        If Not imgResta Is Nothing Then
            imgResta.Dispose()
            imgResta = Nothing
        End If
        If Not imgDivisor Is Nothing Then
            imgDivisor.Dispose()
            imgDivisor = Nothing
        End If

        If chkImgTime.Checked AndAlso IsNumeric(ImgTime.Value) AndAlso IsNumeric(DarkTime.Value) AndAlso IsNumeric(FlatTime.Value) AndAlso lstDark.Items.Count > 0 AndAlso lstFlat.Items.Count > 0 AndAlso lstBias.Items.Count > 0 Then
            'Calcular la diferencia entre Dark y Bias
            Dim imgT, imgD, imgF As Double
            imgT = Convert.ToDouble(ImgTime.Value)
            imgD = Convert.ToDouble(DarkTime.Value)
            imgF = Convert.ToDouble(FlatTime.Value)
            Dim dbdif As RealRGBImage = New RealRGBImage()
            dbdif = dbdif.FromBitmap(imgMasterDark)
            dbdif.SubstractImage(imgMasterBias)
            'Quedarme con el resultado
            Dim cDif As RealRGBImage = CType(dbdif.Clone(), RealRGBImage)
            ' Scales the dark current from dark exposure to frame exposure. For example, Td 60 and
            ' T 120 double it before the bias is added back.
            dbdif.Multiply(imgT / imgD)
            dbdif.AddImage(imgMasterBias)
            imgResta = dbdif.ToBitmap()
            dbdif.Dispose()
            dbdif = Nothing
            'Ahora la division
            'Multiplicar la diferencia del Flat 
            cDif.Multiply(imgF / imgD)
            cDif.AddImage(imgMasterBias)
            ' Negating and then adding the flat gives flat minus the scaled dark, since the image
            ' class is shown adding but never subtracting a second operand here.
            cDif.Multiply(-1)
            cDif.AddImage(imgMasterFlat)
            cDif.Normalize()
            imgDivisor = cDif.ToBitmap()
            cDif.Dispose()
            cDif = Nothing
        Else 'La diferencia entre Dark y Bias
            If Not imgMasterDark Is Nothing Then
                If chkImgTime.Checked AndAlso _
                   IsNumeric(ImgTime.Value) AndAlso IsNumeric(DarkTime.Value) _
                   AndAlso lstBias.Items.Count > 0 Then
                    'Calcular la diferencia entre Dark y Bias
                    Dim imgT, imgD As Double
                    imgT = Convert.ToDouble(ImgTime.Value)
                    imgD = Convert.ToDouble(DarkTime.Value)
                    Dim dbdif As RealRGBImage = New RealRGBImage()
                    dbdif = dbdif.FromBitmap(imgMasterDark)
                    dbdif.SubstractImage(imgMasterBias)
                    'Quedarme con el resultado
                    Dim cDif As RealRGBImage = CType(dbdif.Clone(), RealRGBImage)
                    dbdif.Multiply(imgT / imgD)
                    dbdif.AddImage(imgMasterBias)
                    imgResta = dbdif.ToBitmap()
                    dbdif.Dispose()
                    dbdif = Nothing
                Else
                    ' Without exposure times or a bias master, the dark master is subtracted as
                    ' is.
                    imgResta = CType(imgMasterDark.Clone(), Bitmap)
                End If
            End If


            If Not imgMasterFlat Is Nothing Then
                If chkImgTime.Checked AndAlso _
                    IsNumeric(FlatTime.Value) AndAlso _
                    IsNumeric(DarkTime.Value) AndAlso _
                    lstDark.Items.Count > 0 AndAlso _
                    lstBias.Items.Count > 0 Then


                    Dim imgD, imgF As Double, dbdif As RealRGBImage
                    imgD = Convert.ToDouble(DarkTime.Value)
                    imgF = Convert.ToDouble(FlatTime.Value)
                    dbdif = New RealRGBImage
                    dbdif = dbdif.FromBitmap(imgMasterDark)
                    dbdif.SubstractImage(imgMasterBias)
                    dbdif.Multiply(imgF / imgD)
                    dbdif.AddImage(imgMasterBias)
                    dbdif.Multiply(-1.0F)
                    dbdif.AddImage(imgMasterFlat)
                    dbdif.Normalize()
                    imgDivisor = dbdif.ToBitmap()
                    dbdif.Dispose()
                    dbdif = Nothing
                Else
                    imgDivisor = CType(imgMasterFlat.Clone(), Bitmap)
                End If
            End If
        End If
        ' Cleared even when no master exists, so ComposeImage does not rebuild again until the
        ' next change sets the flag.
        CalibChanges = False
    End Sub

    ''' <summary>
    ''' Makes sure a usable image window exists and shows a clone of img in it, so the caller keeps
    ''' ownership of its own bitmap. Reading Handle throws when the window is missing or disposed,
    ''' and the catch then resets it so a new one is requested through NewImage.
    ''' </summary>
    Private Sub TestForm(ByRef img As Bitmap, ByVal title As String)
        Dim h As IntPtr
        Try
            h = m_ImageFrm.Handle
        Catch ex As Exception
            m_ImageFrm = Nothing
        End Try
        If Not m_ImageFrm Is Nothing AndAlso m_ImageFrm.img Is Nothing Then
            m_ImageFrm = Nothing
        End If

        If m_ImageFrm Is Nothing Then
            RaiseEvent NewImage(CType(img.Clone(), Bitmap), title, m_ImageFrm)
        Else
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.Image = CType(img.Clone(), Bitmap)
            m_ImageFrm.Text = title
            m_ImageFrm.img.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Sets the slider maximum and value to the frame count, so the default divisor gives the mean.
    ''' Selecting item 0 raises SelectedIndexChanged, which shows that frame.
    ''' </summary>
    Private Sub cmdAddImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddImages.Click
        If Me.GetObjects(lstImage) Then
            BarStack.Maximum = lstImage.Items.Count
            BarStack.Value = lstImage.Items.Count
            TStack.Text = lstImage.Items.Count
            lstImage.Items(0).Selected = True
            Pasada = 0
        End If
    End Sub

    ''' <summary>
    ''' New dark files are averaged into the master, dark subtraction is enabled, and the correction
    ''' images are marked for rebuilding.
    ''' </summary>
    Private Sub cmdDark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDark.Click
        If Me.GetObjects(lstDark) Then
            Call BuildDark()
            chkDark.Checked = True
            CalibChanges = True
        End If
    End Sub

    ''' <summary>
    ''' Mean of all listed darks: the first file initializes the sum, the rest are added, and the
    ''' Divide filter divides by the count. For example, four pixels of 10, 12, 11 and 13 give 11.5.
    ''' GetObjects appends to the list, so earlier files stay in the average.
    ''' </summary>
    Private Sub BuildDark()
        Dim numImages As Integer = lstDark.Items.Count()
        Dim AvrgImg As New RealRGBImage()
        Dim auxBmp As Bitmap
        Dim c As Integer
        For c = 0 To numImages - 1
            auxBmp = New Bitmap(lstDark.Items(c).SubItems(1).Text)
            If c = 0 Then
                AvrgImg = AvrgImg.FromBitmap(auxBmp)
            Else
                AvrgImg.AddImage(auxBmp)
            End If
            auxBmp.Dispose()
        Next

        Dim d As New NetImgLib.RealImgFilters.Math.Divide(AvrgImg)

        AvrgImg = d.Apply(numImages)

        If Not imgMasterDark Is Nothing Then
            imgMasterDark.Dispose()
            imgMasterDark = Nothing
        End If
        imgMasterDark = AvrgImg.ToBitmap()

        Call TestForm(imgMasterDark, "Master Dark")
    End Sub

    Private Sub cmdFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlat.Click
        If Me.GetObjects(lstFlat) Then
            Call BuildFlat()
            chkFlat.Checked = True
            CalibChanges = True
        End If
    End Sub

    ''' <summary>
    ''' Like the dark master, but each flat has the bias master subtracted first when one has been
    ''' built. Bias frames must therefore be loaded before the flats for the bias to be removed.
    ''' </summary>
    Private Sub BuildFlat()
        Call SetCursor(Cursors.WaitCursor)
        Dim AvrgImg As New RealRGBImage
        Dim numImages As Integer = lstFlat.Items.Count()
        Dim auxBmp As Bitmap
        Dim c As Integer
        For c = 0 To numImages - 1
            auxBmp = New Bitmap(lstFlat.Items(c).SubItems(1).Text)
            If Not imgMasterBias Is Nothing Then
                Dim df As AForge.Imaging.Filters.Subtract = _
                    New AForge.Imaging.Filters.Subtract(imgMasterBias)
                Dim srcBmp As Bitmap = auxBmp
                auxBmp = df.Apply(srcBmp)
                srcBmp.Dispose()
            End If
            If c = 0 Then
                AvrgImg = AvrgImg.FromBitmap(auxBmp)
            Else
                AvrgImg.AddImage(auxBmp)
            End If
            auxBmp.Dispose()
        Next

        Dim d As New NetImgLib.RealImgFilters.Math.Divide(AvrgImg)
        AvrgImg = d.Apply(numImages)
        If Not imgMasterFlat Is Nothing Then
            imgMasterFlat.Dispose()
            imgMasterFlat = Nothing
        End If
        imgMasterFlat = AvrgImg.ToBitmap()

        Call TestForm(imgMasterFlat, "Master Flat")
        Call SetCursor(Cursors.Default)
    End Sub

    Private Sub cmdAddDarkFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDarkFlat.Click
        If Me.GetObjects(lstDarkFlat) Then
            Call BuildDarkFlat()
            CalibChanges = True
        End If
    End Sub

    ''' <summary>
    ''' Same averaging as the dark master, applied to the dark-flat list.
    ''' </summary>
    Private Sub BuildDarkFlat()
        Call SetCursor(Cursors.WaitCursor)
        Dim numImages As Integer = lstDarkFlat.Items.Count()
        Dim AvrgImg As New RealRGBImage()
        Dim auxBmp As Bitmap
        Dim c As Integer
        For c = 0 To numImages - 1
            auxBmp = New Bitmap(lstDarkFlat.Items.Item(c).SubItems(1).Text)
            If c = 0 Then
                AvrgImg = AvrgImg.FromBitmap(auxBmp)
            Else
                AvrgImg.AddImage(auxBmp)
            End If
            auxBmp.Dispose()
        Next

        Dim d As New NetImgLib.RealImgFilters.Math.Divide(AvrgImg)

        AvrgImg = d.Apply(numImages)
        If Not imgMasterDarkFlat Is Nothing Then
            imgMasterDarkFlat.Dispose()
            imgMasterDarkFlat = Nothing
        End If
        imgMasterDarkFlat = AvrgImg.ToBitmap()
        Call TestForm(imgMasterDarkFlat, "Dark Flat")
        Call SetCursor(Cursors.Default)
    End Sub

    Private Sub cmdAddBias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddBias.Click
        If Me.GetObjects(lstBias) Then
            Call Me.BuildBias()
            CalibChanges = True
        End If
    End Sub

    ''' <summary>
    ''' Same averaging as the dark master, applied to the bias list. The result is used by
    ''' CalcCalibrateImages and by BuildFlat.
    ''' </summary>
    Private Sub BuildBias()
        Call SetCursor(Cursors.WaitCursor)
        Dim numImages As Integer = lstBias.Items.Count()
        Dim AvrgImg As New RealRGBImage()
        Dim auxBmp As Bitmap
        Dim c As Integer
        For c = 0 To numImages - 1
            auxBmp = New Bitmap(lstBias.Items.Item(c).SubItems(1).Text)
            If c = 0 Then
                AvrgImg = AvrgImg.FromBitmap(auxBmp)
            Else
                AvrgImg.AddImage(auxBmp)
            End If
            auxBmp.Dispose()
        Next

        Dim d As New NetImgLib.RealImgFilters.Math.Divide(AvrgImg)

        AvrgImg = d.Apply(numImages)

        If Not imgMasterBias Is Nothing Then
            imgMasterBias.Dispose()
            imgMasterBias = Nothing
        End If
        imgMasterBias = AvrgImg.ToBitmap()

        Call TestForm(imgMasterBias, "Master Bias")
        Call SetCursor(Cursors.Default)
    End Sub

    ''' <summary>
    ''' Appends the chosen files to list as {name, full path}, checked, without clearing earlier
    ''' entries. It returns True only when the dialog ends with OK. FilterIndex 2 preselects "all
    ''' files".
    ''' </summary>
    Private Function GetObjects(ByVal list As ListView) As Boolean
        Dim res As Boolean = False
        OpenFileDialog1.Filter = "Archivos de imagen|*.jpg;*.bmp;*.gif|Todos los archivos (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Multiselect = True

        If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Me.SetCursor(Cursors.WaitCursor)

            For cont As Integer = 0 To OpenFileDialog1.FileNames.Length - 1
                Dim t As String = General.ExtractName(Me.OpenFileDialog1.FileNames(cont))
                list.Items.Add(New ListViewItem(New String() {t, OpenFileDialog1.FileNames(cont)}))
                list.Items.Item(list.Items.Count - 1).Checked = True
            Next
            res = True
            Call SetCursor(Cursors.Default)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Every selection change shows the calibrated frame, which also drives frame changes during
    ''' manual picking.
    ''' </summary>
    Private Sub lstImage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstImage.SelectedIndexChanged
        ShowImage()
    End Sub

    ''' <summary>
    ''' Shows the raw file. TestForm displays a clone first, and auxBmp itself then replaces it, so
    ''' the window owns auxBmp.
    ''' </summary>
    Private Sub lstDark_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDark.SelectedIndexChanged
        If lstDark.SelectedIndices.Count > 0 Then
            Dim sPath As String = lstDark.Items(lstDark.SelectedIndices(0)).SubItems(1).Text
            Dim auxBmp As New Bitmap(sPath)
            Call TestForm(auxBmp, sPath)
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.Image = auxBmp
            m_ImageFrm.img.Refresh()
        End If
    End Sub

    Private Sub lstFlat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFlat.SelectedIndexChanged
        If lstFlat.SelectedIndices.Count > 0 Then
            Dim sPath As String = lstFlat.Items(lstFlat.SelectedIndices(0)).SubItems(1).Text
            Dim auxBmp As New Bitmap(sPath)
            Call TestForm(auxBmp, sPath)
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.Image = auxBmp
            m_ImageFrm.img.Refresh()
        End If
    End Sub

    Private Sub lstDarkFlat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDarkFlat.SelectedIndexChanged
        If lstDarkFlat.SelectedIndices.Count > 0 Then
            Dim sPath As String = lstDarkFlat.Items(lstDarkFlat.SelectedIndices(0)).SubItems(1).Text
            Dim auxBmp As New Bitmap(sPath)
            Call TestForm(auxBmp, sPath)
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.Image = auxBmp
            m_ImageFrm.img.Refresh()
        End If
    End Sub


    Private Sub lstBias_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBias.SelectedIndexChanged
        If lstBias.SelectedIndices.Count > 0 Then
            Dim sPath As String = lstBias.Items.Item(lstBias.SelectedIndices.Item(0)).SubItems.Item(1).Text
            Dim auxBmp As New Bitmap(sPath)
            Call TestForm(auxBmp, sPath)
            If Not m_ImageFrm.img.Image Is Nothing Then m_ImageFrm.img.Image.Dispose()
            m_ImageFrm.Image = auxBmp
            m_ImageFrm.img.Refresh()
        End If
    End Sub

    Private Sub cmdClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lstImage.Items.Clear()
    End Sub

    ''' <summary>
    ''' In correlation mode every click starts a correlation run centred on the click, with no
    ''' Pasada check. In the two-star modes a click counts only while a selection pass is running.
    ''' </summary>
    Private Sub SelectStar(ByVal img As Bitmap, ByRef AstData As Astrometry.AstrometryData, ByVal PosX As Integer, ByVal PosY As Integer) Handles m_ImageFrm.ImgMouseDown
        If alignMethod = alignMethods.Correlate Then
            Call CorrelateImages(PosX, PosY)
        Else
            If Pasada <> 0 Then
                Call ProccessPoint(PosX, PosY, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds a star within AreaRad of the click on the shown image and marks it. It records its
    ''' position for the current pass, then moves to the next frame, wrapping to 0. When the frame
    ''' just before idxBase is done, it starts pass 2, or after pass 2 it computes the angles and
    ''' stacks. If no star is found, nothing is recorded and the same frame stays shown.
    ''' </summary>
    Private Sub ProccessPoint(ByVal PosX As Integer, ByVal PosY As Integer, ByVal addData As Boolean)
        Dim IniZoneDist As Integer = 20
        If IsNumeric(TBorderDist.Text) Then IniZoneDist = TBorderDist.Text
        Dim MaxStarRad As Integer = 15
        If IsNumeric(TMaxStarRad.Text) Then MaxStarRad = TMaxStarRad.Text
        Dim AreaRad As Integer = 20
        If IsNumeric(TRadArea.Text) Then AreaRad = TRadArea.Text

        Dim FndStars As Astrometry.AstrometryData
        FndStars = New Astrometry.AstrometryData

        General.AstroUtils.FindStarInZone(New Point(PosX, PosY), AreaRad, CType(m_ImageFrm.img.Image, Bitmap), FndStars.FoundStars, MaxStarRad)

        'Now, mark the stars into the image
        If FndStars.FoundStars.Rows.Count > 0 Then
            Dim gr As Graphics = Graphics.FromImage(m_ImageFrm.img.Image)
            gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            With FndStars.FoundStars.DefaultView()
                Dim p As Point = New Point(.Item(0).Item("LocalX"), _
                                                 .Item(0).Item("LocalY"))
                Dim pUL As Point = New Point(.Item(0).Item("pULX"), _
                                                 .Item(0).Item("pULY"))
                Dim pBR As Point = New Point(.Item(0).Item("pBRX"), _
                                                 .Item(0).Item("pBRY"))
                Dim Radious As Integer = .Item(0).Item("Radious")

                gr.DrawEllipse(New Pen(Color.Red), General.FindCircleRect(p.X, p.Y, Radious))
                gr.DrawEllipse(New Pen(Color.Yellow), General.FindCircleRect(p.X, p.Y, Radious * 2))

                CType(m_ImageFrm.img.Image, Bitmap).SetPixel(p.X, p.Y, Color.Red)

                gr.Dispose()

                If addData Then
                    If Pasada = 1 Then
                        Stars1.Add(New Object() {(.Item(0).Item("LocalX")), .Item(0).Item("LocalY")})
                        ' StarsIndices is filled only in pass 1, so its order matches Stars1 and
                        ' later angulos, with the reference frame first.
                        StarsIndices.Add(lstImage.SelectedIndices(0))
                    ElseIf Pasada = 2 Then
                        Stars2.Add(New Object() {(.Item(0).Item("LocalX")), .Item(0).Item("LocalY")})
                    End If

                    ' VB's And binds tighter than Or, so the test is (idxBase is 0 and the last
                    ' frame is selected) or (the next frame is idxBase). For example, with 5
                    ' frames and idxBase 2 the pass ends at frame 1, and with idxBase 0 it ends at
                    ' frame 4.
                    If idxBase = 0 And lstImage.SelectedIndices(0) = lstImage.Items.Count() - 1 Or _
                        lstImage.SelectedIndices(0) + 1 = idxBase Then
                        If Pasada = 1 Then
                            lstImage.SelectedItems.Clear()
                            lstImage.Items.Item(idxBase).Selected = True
                            Pasada = 2
                            Call ShowImage()
                            MsgBox("Selección manual." + vbCrLf + "Seleccione en cada cuadro la segunda estrella de referencia.")
                        Else
                            Dim ang As Double
                            angulos = New ArrayList

                            'hasta acá, realizar la alineación
                            For c As Integer = 0 To Stars1.Count - 1
                                ' Uses the same slope and leftmost-anchor rule as the automatic
                                ' method, so RotateImages treats both methods alike.
                                ang = (Stars1(c)(1) - Stars2(c)(1)) / (Stars1(c)(0) - Stars2(c)(0))
                                'Si la coordenada X del punto 1 es menor que la del dos 
                                '   el Angulo sera positivo. De lo contrario, negativo
                                If Stars1(c)(0) < Stars2(c)(0) Then
                                    angulos.Add(New Object() {ang, Stars1.Item(c)(0), Stars1(c)(1)})
                                Else
                                    angulos.Add(New Object() {ang, Stars2.Item(c)(0), Stars2(c)(1)})
                                End If
                            Next

                            Call RotateImages()
                        End If
                    Else 'Cargar la imagen siguiente
                        Dim newIdx As Integer
                        newIdx = lstImage.SelectedIndices(0) + 1
                        If newIdx = lstImage.Items.Count() Then newIdx = 0
                        lstImage.SelectedItems.Clear()
                        lstImage.Items.Item(newIdx).Selected = True
                        ShowImage()
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub lstImage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstImage.KeyDown
        ' Removes the frame and resets the slider to the new count, so the default divisor stays
        ' equal to the number of frames.
        If e.KeyCode = Keys.Delete And lstImage.SelectedIndices.Count > 0 Then
            lstImage.Items.RemoveAt(lstImage.SelectedIndices(0))
            BarStack.Maximum = lstImage.Items.Count
            BarStack.Value = lstImage.Items.Count
            TStack.Text = lstImage.Items.Count
        End If
    End Sub

    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        If lstImage.SelectedIndices.Count > 0 Then
            lstImage.Items.RemoveAt(lstImage.SelectedIndices(0))
            BarStack.Maximum = lstImage.Items.Count
            BarStack.Value = lstImage.Items.Count
            TStack.Text = lstImage.Items.Count
        End If
    End Sub

    Private Sub BarStack_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarStack.Scroll
        CalcStackImage()
    End Sub

    Private Sub chkHistoStretch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHistoStretch.CheckedChanged
        CalcStackImage()
    End Sub

    ''' <summary>
    ''' Divides a clone of the saved sum by the slider value and shows it, leaving imgStack intact
    ''' for further changes. For example, a sum of 20 frames divided by 10 doubles the mean
    ''' brightness.
    ''' </summary>
    Private Sub CalcStackImage()
        TStack.Text = BarStack.Value
        If bStack And Not imgStack Is Nothing Then
            Call SetCursor(Cursors.WaitCursor)
            Dim t As RealRGBImage = New RealRGBImage
            t = CType(imgStack.Clone(), RealRGBImage)
            Dim d As New NetImgLib.RealImgFilters.Math.Divide(t)
            t = d.Apply(BarStack.Value)
            If chkHistoStretch.Checked Then t.HistoStretch()
            m_ImageFrm.Image = t.ToBitmap()
            Call SetCursor(Cursors.Default)
        End If
    End Sub

    Private Sub slcMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles slcMethod.SelectedIndexChanged
        Select Case slcMethod.SelectedIndex
            Case 0
                alignMethod = alignMethods.TwoStarsAuto
            Case 1
                alignMethod = alignMethods.TwoStarsManual
            Case 2
                alignMethod = alignMethods.Correlate
        End Select
        ' Only the panel that belongs to the chosen method is visible.
        Me.gCorrelationSize.Visible = (alignMethod = alignMethods.Correlate)
        Me.gStarOptions.Visible = (alignMethod = alignMethods.TwoStarsAuto) Or (alignMethod = alignMethods.TwoStarsManual)
    End Sub

    ''' <summary>
    ''' Shows what the new tab is about: the calibrated selected frame for the image list, or the
    ''' matching master for the other tabs. Nothing is shown when that master has not been built
    ''' yet.
    ''' </summary>
    Private Sub Pestañas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pestañas.SelectedIndexChanged
        Dim tmpImg As Bitmap
        Dim title As String
        Me.Text = "Calibrar: " + Me.Pestañas.SelectedTab.Text
        Select Case Me.Pestañas.SelectedTab.Name
            Case "tabImages"
                If Me.lstImage.Items.Count > 0 Then
                    If Me.lstImage.SelectedIndices.Count = 0 Then Me.lstImage.Items(0).Selected = True
                    tmpImg = New Bitmap(Me.lstImage.Items.Item(Me.lstImage.SelectedIndices.Item(0)).SubItems.Item(1).Text)
                    Call ComposeImage(tmpImg)
                    title = General.ExtractName(Me.lstImage.Items.Item(Me.lstImage.SelectedIndices.Item(0)).SubItems.Item(1).Text)
                End If
            Case "tabDark"
                tmpImg = Me.imgMasterDark
                title = "Master Dark"
            Case "tabFlat"
                tmpImg = Me.imgMasterFlat
                title = "Master Flat"
            Case "tabDarkFlat"
                tmpImg = Me.imgMasterDarkFlat
                title = "Master Dark Flat"
            Case "tabBias"
                tmpImg = Me.imgMasterBias
                title = "Master Bias"
        End Select
        If Not tmpImg Is Nothing Then
            Call TestForm(tmpImg, title)
            m_ImageFrm.img.Image = CType(tmpImg.Clone(), Bitmap)
            m_ImageFrm.img.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The three time checkboxes mirror each other. Setting a box to the value it already has
    ''' raises no CheckedChanged, so the chain of handlers stops after one round. Each change marks
    ''' the correction images for rebuilding.
    ''' </summary>
    Private Sub chkDarkTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDarkTime.CheckedChanged
        Dim c As Boolean = chkDarkTime.Checked
        chkFlatTime.Checked = c
        chkImgTime.Checked = c
        DarkTime.Enabled = c
        CalibChanges = True
    End Sub

    Private Sub chkFlatTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFlatTime.CheckedChanged
        Dim c As Boolean = chkFlatTime.Checked
        chkDarkTime.Checked = c
        chkImgTime.Checked = c
        FlatTime.Enabled = c
        CalibChanges = True
    End Sub

    Private Sub chkImgTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImgTime.CheckedChanged
        Dim c As Boolean = chkImgTime.Checked
        chkFlatTime.Checked = c
        chkDarkTime.Checked = c
        ImgTime.Enabled = c
        CalibChanges = True
    End Sub

    ''' <summary>
    ''' Exposure times feed the scale factors in CalcCalibrateImages, so any change marks the
    ''' correction images for rebuilding.
    ''' </summary>
    Private Sub ImgTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImgTime.ValueChanged
        CalibChanges = True
    End Sub

    Private Sub DarkTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DarkTime.ValueChanged
        CalibChanges = True
    End Sub

    Private Sub FlatTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatTime.ValueChanged
        CalibChanges = True
    End Sub

#End Region

    ''' <summary>
    ''' Values follow the item order added to slcMethod, which the Select Case blocks map by index.
    ''' </summary>
    Private Enum alignMethods
        TwoStarsAuto = 0
        TwoStarsManual = 1
        Correlate = 2
    End Enum

End Class
