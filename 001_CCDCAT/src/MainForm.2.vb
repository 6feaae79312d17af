' Runs the MDI main window of an astronomical image editor. Images are loaded as bitmaps into
' ImgContainer child windows tagged "IMAGE", and menu and toolbar commands act on the active
' child. A command either changes that child's bitmap in place, replaces it, or opens a dialog
' (Filtros, Resize, Rotate, IdStars, FRRegistration) or an FFT child; their NewImage events route
' back to CreateImage, so derived images open as new windows. The temporary folder in workPath and
' the pixel-info window frmInfo are created on Load, so the handlers below depend on Load having
' run. Mouse moves over an image feed ImageInfo, which looks for a star near the cursor and, once
' enough stars are assigned, adds sky coordinates through CalcAstroMetry.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports AForge.Math
Imports NetImgLib
Imports AstroImageLib
Imports Astrometry
Imports Transforms


''' <summary>
''' The Tag string on each MDI child decides which commands apply to it. "IMAGE" and "SIMAGE"
''' windows hold an ImgContainer, "FFT" holds an ImgFFTContainer, and "REG" marks the registration
''' window. Most commands first check the active child against "IMAGE" or "SIMAGE" and only then
''' cast it.
''' </summary>
Public Class MainForm

    ''' <summary>
    ''' InitializeComponent has to run before any of the menu, toolbar or dialog controls used by
    ''' the handlers below exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Temporary folder under the application's startup path, always ending in a backslash. It is
    ''' set in MainForm_Load, handed to the registration window, and deleted with all its contents
    ''' in MainForm_Closing.
    ''' </summary>
    Private workPath As String

    ''' <summary>
    ''' Floating window that shows cursor, star and colour data. It is created in MainForm_Load, so
    ''' menuStatus and ImageInfo need Load to have run first. Its visibility follows the Info toggle
    ''' button.
    ''' </summary>
    Private frmInfo As PixInfo

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for the common dialogs and the clipboard, so
    ''' the entry point carries STAThread.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        System.Windows.Forms.Application.Run(New MainForm)
    End Sub

    Private Sub mnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnOpen.Click
        OpenFile()
    End Sub
    ''' <summary>
    ''' Brings menus and toolbar buttons into line with the active child. It is called after
    ''' CreateImage and on every FocusImg event from an image window. When no child is active,
    ''' nothing changes.
    ''' </summary>
    Private Sub menuStatus()
        If Not Me.ActiveMdiChild Is Nothing Then
            Dim conImg As Boolean = Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE"
            Me.mnSave.Enabled = conImg
            Me.mnClose.Enabled = conImg
            Me.mnFiltros.Enabled = conImg
            Me.mnCopy.Enabled = conImg
            Me.cmdCopy.Enabled = conImg
            Me.cmdSave.Enabled = conImg
            Me.ToggleInfo.Enabled = conImg
            Me.cmdVFlip.Enabled = conImg
            Me.cmdHFlip.Enabled = conImg
            Me.cmdRot90Right.Enabled = conImg
            Me.cmdRot90Left.Enabled = conImg
            Me.cmdRot180.Enabled = conImg
            Me.cmdCustomRotate.Enabled = conImg
            Me.cmdRezise.Enabled = conImg
            Me.cmdCrop.Enabled = conImg
            Me.cmdClean.Enabled = conImg
            Me.cmdUnsharpMask.Enabled = conImg
            Me.cmdBlur.Enabled = conImg
            Me.cmdConvolution.Enabled = conImg
            ' The info window follows the pushed state of the Info toggle, so it reappears when
            ' focus returns to an image.
            frmInfo.Visible = Me.ToggleInfo.Pushed
            If Not DirectCast(Me.ActiveMdiChild, ImgContainer).Image Is Nothing Then
                ' Astrometry and FFT are turned off for 8-bit indexed bitmaps. For example, a
                ' 256-entry grey palette image keeps both disabled, while a 24bpp image enables
                ' them.
                Dim canProcess As Boolean = conImg And Not PixelFormat.Format8bppIndexed = DirectCast(Me.ActiveMdiChild, ImgContainer).Image.PixelFormat
                Me.mnAstrometry.Enabled = canProcess
                Me.mnFFT.Enabled = canProcess
                Me.cmdFFT.Enabled = canProcess
            End If
            If conImg Then
                Dim stat As Boolean
                ' The astrometry state is kept per window. Switching windows restores that
                ' window's checkmark and ARDC enablement, and the Zoom control is moved to that
                ' window's zoom, which raises Zoom_ValueChanged with the same value.
                stat = DirectCast(Me.ActiveMdiChild, ImgContainer).AstroMetryStatus
                Me.mnAstrometry.Checked = stat
                Me.mnARDC.Enabled = stat
                Me.cmdARDC.Enabled = stat
                Me.Zoom.Value = DirectCast(Me.ActiveMdiChild, ImgContainer).Zoom
            End If
        End If
    End Sub
    Private Sub mnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCopy.Click
        CopyFile()
    End Sub

    Private Sub mnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSave.Click
        SaveFile()
    End Sub

    Private Sub mnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnClose.Click
        CloseFile()
    End Sub

    Private Sub mnAlignStak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAlignStak.Click
        StackFile()
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wp As String
        ' With a startup path of C:\App the work folder becomes C:\App\tmp\, and it is created if
        ' it is missing.
        wp = Application.StartupPath
        Me.workPath = wp + "\tmp\"
        If Not Directory.Exists(Me.workPath) Then Directory.CreateDirectory(Me.workPath)
        Me.frmInfo = New PixInfo
    End Sub

    Private Sub MainForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim frm As System.Windows.Forms.Form
        ' Each image bitmap is disposed and then detached from its control before the form is
        ' disposed, so the control never paints a disposed bitmap.
        For Each frm In Me.MdiChildren
            If (frm.Tag = "IMAGE" Or frm.Tag = "SIMAGE") Then
                DirectCast(frm, ImgContainer).img.Image.Dispose()
                DirectCast(frm, ImgContainer).img.Image = Nothing
            End If
            frm.Dispose()
        Next
        ' The error handler only takes effect from here on, so a failure deleting the temporary
        ' folder does not stop the close. Errors in the loop above are not covered.
        On Error Resume Next
        If Directory.Exists(workPath) Then Directory.Delete(Me.workPath, True)
    End Sub

    Private Sub mnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnExit.Click
        ' Close raises MainForm_Closing, which releases the images and removes the work folder.
        Me.Close()
        Me.Dispose()
    End Sub

#Region " Apertura de ficheros en blanco y negro "

    '' Procesa el comando Archivo->Abrir
    Private Sub OpenFile()
        Dim filters As String
        Dim newImage As ImgContainer

        ' The dialog offers jpg, bmp and gif or any file. Whether a chosen file can be read is
        ' decided by the Bitmap constructor below.
        filters = "Archivos de imagen|*.jpg;*.bmp;*.gif|"
        filters = filters & "Todos los archivos (*.*)|*.*"
        '' Establece los filtros de archivos de la ventana
        Me.OpenFileDialog1.Filter = filters
        '' Filtro inicial
        Me.OpenFileDialog1.FilterIndex = 0

        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim title As String
            Dim img As Bitmap

            title = Me.OpenFileDialog1.FileName
            ''Trata de abrir el archivo
            'Cargar la imagen a memoria.....................
            Try
                ' If GDI+ cannot decode the file, its message is shown and no window is created.
                img = New Bitmap(title)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            '' Inicia las estructuras de datos para la imagen si se ha abierto satisfactoriamente
            Me.FormatImage(img)
            ' FormatImage takes img by reference and may swap it for a 24bpp copy, so CreateImage
            ' receives the converted bitmap. newImage starts unset and is filled by CreateImage
            ' through its ByRef parameter.
            Me.CreateImage(img, title, newImage)
        End If
    End Sub


#End Region

#Region " Creación de imágenes en blanco y negro "

    ''' Comprueba el formato de la imagen que se va a cargar en el sistema
    Private Sub FormatImage(ByRef img As Bitmap)
        '' Las imágenes que no son de 24bpp ni monocromas se convierten a formato de pixel Format24bppRgb
        If Not img.PixelFormat = PixelFormat.Format24bppRgb And Not Me.IsGrayscale(img) Then
            ' This branch runs for bitmaps that are neither 24bpp nor a grey 8bpp indexed image,
            ' such as 32bpp ARGB or 8bpp with a colour palette. 24bpp and grey-palette images are
            ' kept exactly as loaded.
            Dim org As Bitmap

            org = img
            ''' Hace que la imagen sea true color a 24bpp
            img = Me.Clone(org, PixelFormat.Format24bppRgb)
            ' A Bitmap built from a file keeps that file open until it is disposed. Disposing the
            ' original releases the file, and the caller's variable already points to the copy
            ' through ByRef.
            org.Dispose()
            Return
        End If
    End Sub

    ''' Crea una copia de un bitmap en el formato de pixel deseado
    Private Function Clone(ByVal img As Bitmap, ByVal format As PixelFormat) As Bitmap
        '' Comprueba si la imagen está ya en el formato deseado
        If img.PixelFormat = format Then
            ' When the formats already match, the single-argument overload is used. FormatImage
            ' only calls this with a non-24bpp source and a 24bpp target, so it takes the drawing
            ' path below.
            Return Me.Clone(img)
        End If

        Dim newImg As Bitmap
        Dim gr As Graphics
        Dim w, h As Integer

        '' Crea una nueva imagen en el formato que se le ha pasado 
        w = img.Width
        h = img.Height
        newImg = New Bitmap(w, h, format)

        ' Graphics.FromImage cannot draw into indexed formats, so the target format passed here
        ' must be a non-indexed one, such as the 24bpp used by FormatImage.
        gr = Graphics.FromImage(newImg)
        ' Drawing at 0,0 with the source width and height keeps the size unchanged, while GDI+
        ' converts each pixel to the new format.
        gr.DrawImage(img, 0, 0, w, h)
        gr.Dispose()

        Return newImg
    End Function

    ''' Clona un bitmap manteniendo su formato de pixel
    Private Function Clone(ByVal img As Bitmap) As Bitmap
        ' Builds a bitmap of the same size and pixel format as img. For indexed formats it also
        ' copies the palette colours.
        Dim newImg As Bitmap
        '' Crea una nueva imagen con el mismo formato de pixel
        newImg = New Bitmap(img.Width, img.Height, img.PixelFormat)
        If img.PixelFormat = PixelFormat.Format1bppIndexed Or img.PixelFormat = PixelFormat.Format4bppIndexed _
                                               Or img.PixelFormat = PixelFormat.Format8bppIndexed _
                                                Or img.PixelFormat = PixelFormat.Indexed Then
            Dim palleteOrg, palleteClon As ColorPalette
            Dim numColors As Integer

            ' Image.Palette hands back a copy, so the entries are copied into the new bitmap's
            ' palette copy and then assigned back with the Palette setter. Without that assignment
            ' the new bitmap would keep its default palette.
            palleteOrg = img.Palette
            palleteClon = newImg.Palette
            numColors = palleteOrg.Entries.Length
            For count As Integer = 0 To numColors - 1
                palleteClon.Entries(count) = palleteOrg.Entries(count)
            Next count
            newImg.Palette = palleteClon
        End If

        Return newImg
    End Function

#End Region

#Region " Detección de imágenes en blanco y negro "


    ''Detecta si la imagen es monocroma
    Private Function IsGrayscale(ByVal img As Bitmap) As Boolean
        Dim pixColor As Color
        Dim pallete As ColorPalette
        Dim b As Boolean = False

        ' Only 8bpp indexed bitmaps can count as grayscale; any other format returns False. Every
        ' palette index i must hold the colour (i, i, i), for example entry 10 must be (10, 10,
        ' 10), and the loop stops at the first entry that differs.
        If img.PixelFormat = PixelFormat.Format8bppIndexed Then
            b = True
            pallete = img.Palette
            For count As Integer = 0 To 255
                pixColor = pallete.Entries(count)
                If Not pixColor.R = count Or Not pixColor.G = count Or Not pixColor.B = count Then
                    b = False
                    Exit For
                End If
            Next
        End If

        Return b
    End Function


#End Region

    '' Crea una ventana MDI y la inicializa con una imagen cargada previamente
    Public Sub CreateImage(ByRef img As Bitmap, ByVal title As String, ByRef frmImg As ImgContainer)
        ' Wraps a bitmap in a new image window. The window is returned through the ByRef
        ' parameter. Its parameter list matches the NewImage events of ImgContainer, Filtros and
        ' FRRegistration, so images made by those windows open here too.
        frmImg = New ImgContainer

        '' Añade la imagen a la pantalla
        frmImg.MdiParent = Me
        frmImg.WindowState = FormWindowState.Normal
        frmImg.AutoScroll = True
        '' Inicia la imagen del formulario
        frmImg.Image = img
        '' Pone el título al formulario
        frmImg.Text = title
        '' Marca el formulario MDI como contenedor de imagenes
        frmImg.Tag = "IMAGE"
        frmImg.Show()
        ' Closing, focus, mouse move, mouse down and new-image events of the window are routed to
        ' this form. NewImage feeds back into CreateImage, so an image derived from this window
        ' opens as another window.
        AddHandler frmImg.CloseImg, AddressOf Me.ClosingImgContainer
        AddHandler frmImg.FocusImg, AddressOf Me.menuStatus
        AddHandler frmImg.ImgMouseMove, AddressOf Me.ImageInfo
        AddHandler frmImg.ImgMouseDown, AddressOf Me.FindStar
        AddHandler frmImg.NewImage, AddressOf Me.CreateImage
        ' Enables the image commands for the window that has just been shown.
        Me.menuStatus()

    End Sub

    ''' Maneja el evento del cierre de la imagen
    Private Sub ClosingImgContainer(ByVal sender As ImgContainer)
        ' Disables the file commands and hides the info window when an image closes. menuStatus
        ' enables them again when another image window raises FocusImg.
        Me.mnSave.Enabled = False
        Me.mnClose.Enabled = False
        Me.mnFiltros.Enabled = False
        Me.mnCopy.Enabled = False
        Me.cmdCopy.Enabled = False
        Me.cmdSave.Enabled = False
        Me.cmdSave.Enabled = False
        Me.frmInfo.Visible = False
    End Sub

#Region " Funciones de la aplicación "

    Private Sub StackFile()
        Dim frmRear As FRRegistration

        ' The registration window is not an MDI child. It is placed at (0, 75), kept on top, and
        ' given the work folder. Images it produces arrive through NewImage and CreateImage.
        frmRear = New FRRegistration
        frmRear.Location = New Point(0, 75)
        frmRear.WindowState = FormWindowState.Normal
        frmRear.workPath = Me.workPath
        frmRear.Tag = "REG"
        frmRear.TopMost = True
        AddHandler frmRear.NewImage, AddressOf Me.CreateImage
        frmRear.Show()
    End Sub

    Private Sub SaveFile()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim nf As String
            Dim imgDocument As ImgContainer

            imgDocument = Me.ActiveMdiChild
            ' Builds a suggested file name from the window title, which for opened files is the
            ' full path.
            nf = General.ExtractName(imgDocument.Text)
            ' Drops the last four characters, for example "m31.jpg" becomes "m31". A name shorter
            ' than four characters is kept as it is.
            If nf.Length >= 4 Then nf = nf.Substring(0, nf.Length - 4)
            '' Establece los filtros de archivos de la ventana
            Me.SaveFileDialog1.Filter = "Archivos jpg (*.jpg)|*.jpg"
            ' The dialog lists three formats. FilterIndex counts from 1, so the value 3 preselects
            ' bmp.
            Me.SaveFileDialog1.Filter = Me.SaveFileDialog1.Filter + "|Archivos gif (*.gif)|*.gif"
            Me.SaveFileDialog1.Filter = Me.SaveFileDialog1.Filter + "|Archivos bmp (*.bmp)|*.bmp"
            '' Filtro inicial
            Me.SaveFileDialog1.FilterIndex = 3
            '' Archivos incluidos en el directorio actual
            Me.SaveFileDialog1.RestoreDirectory = True
            Me.SaveFileDialog1.FileName = nf
            If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim img As Bitmap

                nf = Me.SaveFileDialog1.FileName
                img = imgDocument.img.Image
                ' The encoder is chosen by the selected filter, not by the extension typed. For
                ' example, a name ending in .png saved with filter 3 is written as BMP data.
                Select Case Me.SaveFileDialog1.FilterIndex
                    Case 1
                        img.Save(nf, ImageFormat.Jpeg)
                    Case 2
                        img.Save(nf, ImageFormat.Gif)
                    Case 3
                        img.Save(nf, ImageFormat.Bmp)
                    Case 4
                        img.Save(nf, ImageFormat.Tiff)
                End Select

            End If
        End If
    End Sub

    Private Sub CopyFile()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then

            Dim frmImg As ImgContainer

            ' Opens an independent duplicate of the active image in a new "IMAGE" window. It is
            ' wired to the same handlers that CreateImage attaches.
            frmImg = New ImgContainer

            '' Añade la imagen a la pantalla
            frmImg.MdiParent = Me
            frmImg.WindowState = FormWindowState.Normal
            frmImg.AutoScroll = True
            '' Inicia la imagen del formulario
            Dim cImg As Bitmap = DirectCast(Me.ActiveMdiChild, ImgContainer).img.Image.Clone
            frmImg.Image = cImg
            '' Pone el título al formulario
            frmImg.Text = "Copia de " + Me.ActiveMdiChild.Text
            '' Marca el formulario MDI como contenedor de imagenes
            frmImg.Tag = "IMAGE"
            AddHandler frmImg.CloseImg, AddressOf Me.ClosingImgContainer
            AddHandler frmImg.FocusImg, AddressOf Me.menuStatus
            AddHandler frmImg.ImgMouseMove, AddressOf Me.ImageInfo
            AddHandler frmImg.ImgMouseDown, AddressOf Me.FindStar
            AddHandler frmImg.NewImage, AddressOf Me.CreateImage
            frmImg.Show()
        End If
    End Sub

    Private Sub CloseFile()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim imgDocument As ImgContainer
            imgDocument = Me.ActiveMdiChild
            ' The bitmap is disposed before the window closes, which frees its GDI+ memory right
            ' away.
            imgDocument.img.Image.Dispose()
            Me.ActiveMdiChild.Close()
        End If
    End Sub

#End Region

    ''Función de acerca de
    Private Sub mnAcercaDe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAcercaDe.Click
        Dim about As AcercaDe
        about = New AcercaDe()
        about.Show()
    End Sub

    ''' Procesamiento de botones
    Private Sub Botonera(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles DirectButton.ButtonClick
        ' Each toolbar button is identified by its Tag string. A tag that matches no branch does
        ' nothing. The "Info" button uses its pushed state instead of running a command.
        Dim btnTag As Object
        btnTag = e.Button.Tag
        If btnTag = "Open" Then
            OpenFile()
        ElseIf btnTag = "Stack" Then
            StackFile()
        ElseIf btnTag = "Copy" Then
            CopyFile()
        ElseIf btnTag = "Save" Then
            SaveFile()
        ElseIf btnTag = "Info" Then
            Me.frmInfo.Visible = e.Button.Pushed
        ElseIf btnTag = "HFlip" Then
            Me.HFlip()
        ElseIf btnTag = "VFlip" Then
            Me.VFlip()
        ElseIf btnTag = "Rot90Right" Then
            Me.Rot90Right()
        ElseIf btnTag = "Rot90Left" Then
            Me.Rot90Left()
        ElseIf btnTag = "Rot180" Then
            Me.Rot180()
        ElseIf btnTag = "CustomRotate" Then
            Me.CustomRotate()
        ElseIf btnTag = "Rezise" Then
            Me.Rezise()
        ElseIf btnTag = "Crop" Then
            Me.Crop()
        ElseIf btnTag = "Clean" Then
            Me.Clean()
        ElseIf btnTag = "Unsharp" Then
            Me.UnsharpMask()
        ElseIf btnTag = "Blur" Then
            Me.Blur()
        ElseIf btnTag = "Convolution" Then
            Me.Convolution()
        ElseIf btnTag = "ARDC" Then
            Me.IdStars()
        ElseIf btnTag = "FFT" Then
            Me.FFT()
        End If
    End Sub

#Region " Filtros "

    Private Sub mnClean_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnClean.Click
        Clean()
    End Sub

    ''' <summary>
    ''' The Filtros-based commands below all work the same way. A modal Filtros dialog gets the
    ''' active window and a filter kind, and its NewImage event goes to CreateImage, so a result can
    ''' open as a new window. ShowDialog blocks until the dialog closes.
    ''' </summary>
    Private Sub Clean()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.Clean
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    Private Sub mnUnsharp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnUnsharp.Click
        UnsharpMask()
    End Sub

    ''' <summary>
    ''' Same Filtros pattern as Clean, with the unsharp-mask filter kind.
    ''' </summary>
    Private Sub UnsharpMask()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.UnSharp
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    Private Sub mnAutocorrelation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAutocorrelation.Click
        ' Converts the active bitmap into a complex RGB image and computes its autocorrelation. It
        ' then calls Correlation with the original bitmap, stretches the histogram, and writes the
        ' result straight into the window's image control. xs and ys start at 0 and are not read
        ' afterwards.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap
            Dim xs, ys As Integer
            Dim autocorr As NetImgLib.Imaging.ComplexRGBImage
            img = DirectCast(Me.ActiveMdiChild, ImgContainer).img.Image
            autocorr = New NetImgLib.Imaging.ComplexRGBImage
            autocorr = autocorr.FromBitmap(img, True)
            autocorr.AutoCorrelation()
            autocorr.Correlation(img, xs, ys)
            autocorr.HistoStretch()
            DirectCast(Me.ActiveMdiChild, ImgContainer).img.Image = autocorr.ToBitmap
        End If
    End Sub

    Private Sub mnAutoFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAutoFlat.Click
        ' Same Filtros pattern, with the Vigneting filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.Vigneting
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' This handler is attached to MenuItem2 and runs the blur command.
    ''' </summary>
    Private Sub mnBlur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Blur()
    End Sub

    Private Sub Blur()
        ' Same Filtros pattern, with the blur filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.Blur
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    Private Sub mnConvolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnConvolution.Click
        Convolution()
    End Sub

    Private Sub Convolution()
        ' Same Filtros pattern, with the convolution filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.Convolution
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    Private Sub mnMinMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMinMax.Click
        MinMaxFilter()
    End Sub

    Private Sub MinMaxFilter()
        ' Same Filtros pattern, with the MinMax filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.MinMax
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    Private Sub mnMedian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMedian.Click
        MedianFilter()
    End Sub

    Private Sub MedianFilter()
        ' Same Filtros pattern, with the median filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.Median
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    Private Sub mnSigmaClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSigmaClip.Click
        SigmaClipping()
    End Sub

    Private Sub SigmaClipping()
        ' Same Filtros pattern, with the sigma-clipping filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.SigmaClipping
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub


    Private Sub mnARDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnARDC.Click
        Me.IdStars()
    End Sub

    ''' <summary>
    ''' Opens star identification only for "IMAGE" windows, not "SIMAGE", and only when astrometry
    ''' is switched on for that window. The window is reset first, and the modal IdStars dialog
    ''' works on that window's own AstrometryData.
    ''' </summary>
    Private Sub IdStars()
        Dim frmAstro As ImgContainer
        If Not Me.ActiveMdiChild Is Nothing AndAlso Me.ActiveMdiChild.Tag = "IMAGE" Then
            Dim stat As Boolean = DirectCast(Me.ActiveMdiChild, ImgContainer).AstroMetryStatus
            If stat Then
                Me.mnAstrometry.Checked = stat
                frmAstro = Me.ActiveMdiChild
                frmAstro.Reset()
                Dim frmARDC As IdStars
                frmARDC = New IdStars
                frmARDC.ImageFrm = frmAstro
                frmARDC.AstroData = frmAstro.AstrometryData
                frmARDC.ShowInTaskbar = False
                frmARDC.ShowDialog()
            End If
        End If
    End Sub

#End Region

#Region " Algoritmos "
    Private Sub mnFFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnFFT.Click
        FFT()
    End Sub

    Private Sub FFT()
        ' Opens the spectrum view as an MDI child tagged "FFT". Zoom_ValueChanged recognises that
        ' tag and passes zoom changes to it.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFFT As ImgFFTContainer
            frmFFT = New ImgFFTContainer
            frmFFT.ImageFrm = Me.ActiveMdiChild
            frmFFT.WindowState = FormWindowState.Normal
            frmFFT.MdiParent = Me
            frmFFT.AutoScroll = True
            frmFFT.Tag = "FFT"
            frmFFT.Show()
        End If
    End Sub

#End Region

#Region " Geometría "
    Private Sub mnHFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnHFlip.Click
        Me.HFlip()
    End Sub

    ''' <summary>
    ''' RotateFlip changes the bitmap in place, so no new bitmap is made. Reset is then called on
    ''' the window, as after the other in-place turns below.
    ''' </summary>
    Private Sub HFlip()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap

            img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            img.RotateFlip(RotateFlipType.RotateNoneFlipX)
            DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
        End If
    End Sub

    Private Sub mnVFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnVFlip.Click
        Me.VFlip()
    End Sub

    ''' <summary>
    ''' Mirrors the bitmap top to bottom in place, then resets the window.
    ''' </summary>
    Private Sub VFlip()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap

            img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            img.RotateFlip(RotateFlipType.RotateNoneFlipY)
            DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
        End If
    End Sub

    Private Sub mnRezise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnRezise.Click
        Me.Rezise()
    End Sub

    ''' <summary>
    ''' The Resize dialog receives the current size and returns scale factors. For example, 800x600
    ''' at 0.5 and 0.5 gives 400x300. Assigning to Integer rounds fractional results. Resample
    ''' choice 3 uses GDI+ drawing, while choices 0 to 2 pick an AForge interpolation.
    ''' </summary>
    Private Sub Rezise()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmResize As Resize


            Dim img As Image
            Dim newHeight, NewWidth As Integer

            img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            frmResize = New Resize
            frmResize.ImgHeight = img.Height
            frmResize.ImgWidth = img.Width
            If frmResize.ShowDialog = DialogResult.OK Then
                newHeight = img.Height * frmResize.ScaleHeight
                NewWidth = img.Width * frmResize.ScaleWidth
                If frmResize.cResampleMethod.SelectedIndex = 3 Then
                    Dim Graph As Graphics
                    Dim b As Bitmap
                    Dim destPoints() As Point
                    Dim point1, point2, point3 As Point

                    ' GDI+ cannot draw into an indexed bitmap, so indexed sources are resized into
                    ' a 24bpp target. Other formats keep their own format.
                    If System.Drawing.Image.IsIndexedPixelFormat(img.PixelFormat) Then
                        b = New Bitmap(NewWidth, newHeight, PixelFormat.Format24bppRgb)
                    Else
                        b = New Bitmap(NewWidth, newHeight, img.PixelFormat)
                    End If
                    Graph = Graphics.FromImage(b)
                    Graph.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    Graph.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    ' The three points are the target's upper-left, upper-right and lower-left
                    ' corners. DrawImage stretches the source across that rectangle, which here is
                    ' NewWidth by newHeight.
                    point1 = New Point(0, 0)
                    point2 = New Point(NewWidth, 0)
                    point3 = New Point(0, newHeight)
                    destPoints = New Point() {point1, point2, point3}
                    Graph.DrawImage(CType(img, Bitmap), destPoints)
                    Graph.Dispose()
                    DirectCast(Me.ActiveMdiChild, ImgContainer).Image = b
                    DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
                Else
                    Dim resamplefilter As AForge.Imaging.Filters.Resize

                    resamplefilter = New AForge.Imaging.Filters.Resize(NewWidth, newHeight)
                    Select Case frmResize.cResampleMethod.SelectedIndex
                        Case 0
                            resamplefilter.Method = AForge.Imaging.InterpolationMethod.Bicubic
                        Case 1
                            resamplefilter.Method = AForge.Imaging.InterpolationMethod.Bilinear
                        Case 2
                            resamplefilter.Method = AForge.Imaging.InterpolationMethod.NearestNeighbor
                    End Select

                    ' Apply returns a new bitmap, which replaces the window's image before Reset
                    ' is called.
                    DirectCast(Me.ActiveMdiChild, ImgContainer).Image = resamplefilter.Apply(img)
                    DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
                End If
            End If
            frmResize.Dispose()
        End If
    End Sub

    Private Sub mnCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCrop.Click
        Me.Crop()
    End Sub

    Private Sub Crop()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            ' Only switches the window into crop mode. The crop itself is done by ImgContainer.
            DirectCast(Me.ActiveMdiChild, ImgContainer).Crop = True
        End If
    End Sub

    Private Sub mn90Right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mn90Right.Click
        Me.Rot90Right()
    End Sub

    ''' <summary>
    ''' Turns the image a quarter turn clockwise in place, so width and height swap.
    ''' </summary>
    Private Sub Rot90Right()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap

            img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            img.RotateFlip(RotateFlipType.Rotate90FlipNone)
            DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
        End If
    End Sub

    Private Sub mn90Left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mn90Left.Click
        Me.Rot90Left()
    End Sub

    ''' <summary>
    ''' Rotate270 is a quarter turn counter-clockwise, so width and height swap.
    ''' </summary>
    Private Sub Rot90Left()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap

            img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            img.RotateFlip(RotateFlipType.Rotate270FlipNone)
            DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
        End If
    End Sub

    Private Sub mn180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mn180.Click
        Me.Rot180()
    End Sub

    ''' <summary>
    ''' A half turn keeps the size, and the bitmap is changed in place.
    ''' </summary>
    Private Sub Rot180()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap

            img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            img.RotateFlip(RotateFlipType.Rotate180FlipNone)
            DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
        End If
    End Sub

    Private Sub mnCustomRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCustomRotate.Click
        Me.CustomRotate()
    End Sub

    Private Sub CustomRotate()
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmRotate As Rotate
            Dim img As Image
            Dim ang As Double

            ' The angle is the dialog's sign times its degree value. For example, Direction -1
            ' with 30 gives -30. AForge rotates with bicubic interpolation, fills uncovered areas
            ' with the ForeColor of the bkColor control, and returns a new bitmap that replaces
            ' the window's image.
            frmRotate = New Rotate
            If frmRotate.ShowDialog = DialogResult.OK Then
                '' Guarda la imagen original
                img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
                '' Calcula el ángulo de giro
                ang = frmRotate.Direction * Convert.ToDouble(frmRotate.NAngulo.Value)
                Dim filter As AForge.Imaging.Filters.Rotate
                filter = New AForge.Imaging.Filters.Rotate(ang)
                filter.FillColor = frmRotate.bkColor.ForeColor
                filter.Method = AForge.Imaging.InterpolationMethod.Bicubic
                DirectCast(Me.ActiveMdiChild, ImgContainer).Image = filter.Apply(img)
                DirectCast(Me.ActiveMdiChild, ImgContainer).Reset()
            End If
            frmRotate.Dispose()
        End If
    End Sub

    Private Sub RotAng(ByRef X As Integer, ByRef Y As Integer, ByVal Angulo As Double, ByVal xMid As Integer, ByVal yMid As Integer)
        'Rotación inversa, rotación alrededor del punto medio
        Dim x1, y1 As Integer
        x1 = X
        y1 = Y
        ' Las expresiones para el eje y son inversas porque el eje y esta invertido
        X = xMid + ((x1 - xMid) * Math.Cos(Angulo) - Math.Sin(Angulo) * (yMid - y1))
        Y = yMid - ((x1 - xMid) * Math.Sin(Angulo) + Math.Cos(Angulo) * (yMid - y1))
    End Sub

#End Region

    Private Sub Zoom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom.ValueChanged
        ' The Zoom value goes to an image window or an FFT window, chosen by tag. Other children
        ' ignore it.
        If Me.ActiveMdiChild IsNot Nothing Then
            If CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
                DirectCast(Me.ActiveMdiChild, ImgContainer).Zoom = Convert.ToInt32(Me.Zoom.Value)
            End If
            If Me.ActiveMdiChild.Tag = "FFT" Then
                DirectCast(Me.ActiveMdiChild, ImgFFTContainer).Zoom = Convert.ToInt32(Me.Zoom.Value)
            End If
        End If
    End Sub

    ''Muestara la información de una imagen
    Private Sub ImageInfo(ByRef sender As ImgContainer, ByVal PosX As Integer, ByVal PosY As Integer)
        Dim h, w As Integer
        Dim pixColor As System.Drawing.Color
        Dim Info As String
        Dim pData As Astrometry.AstrometryData
        Dim centX, centY As Double
        Dim img As System.Drawing.Bitmap
        Dim radioStrela As Double

        ' Runs on every mouse move over an image. Its parameter list matches the ImgMouseMove
        ' event.
        If Not sender.Image Is Nothing Then
            h = sender.Image.Height
            w = sender.Image.Width
            ' Positions outside the bitmap are ignored, for example x equal to the width, so
            ' GetPixel below stays in range.
            If PosX < w And PosX >= 0 And PosY < h And PosY >= 0 Then
                Dim limStrella As Integer
                Dim Movimiento As Integer

                ' The same search values (5 and 50) as FindStar are passed to FindStarInZone.
                limStrella = 50
                Movimiento = 5
                centX = 0
                centY = 0
                ' A fresh AstrometryData is used on every move. The star found while hovering goes
                ' into this scratch table, not into the window's own data.
                pData = New Astrometry.AstrometryData

                img = DirectCast(sender.img.Image, System.Drawing.Bitmap)
                General.AstroUtils.FindStarInZone(New Point(PosX, PosY), Movimiento, img, pData.FoundStars, limStrella)
                With pData.FoundStars.Rows
                    ' When no star is found, the centroid shows (0, 0) and the radius shows 0.
                    If .Count > 0 Then
                        Dim puntoMedio As Point
                        Dim PrimerPunto As Point
                        Dim SegundoPunto As Point

                        puntoMedio = New Point(.Item(0).Item("LocalX"), .Item(0)("LocalY"))
                        PrimerPunto = New Point(.Item(0).Item("pULX"), .Item(0)("pULY"))
                        SegundoPunto = New Point(.Item(0).Item("pBRX"), .Item(0)("pBRY"))
                        radioStrela = .Item(0).Item("Radious")
                        centX = .Item(0).Item("LocalX")
                        centY = .Item(0).Item("LocalY")
                    End If
                End With

                Info = " Cursor (x, y): (" + PosX.ToString + ", " + PosY.ToString + ")" + ControlChars.NewLine
                ' The pattern has no grouping comma, so any comma in the result is the culture's
                ' decimal separator. It is replaced so the output always uses a dot, for example
                ' 12,5 becomes 12.5.
                Info = Info + " Centroide (x, y): (" + Format(centX, "###0.0##").Replace(",", ".") + ", " + Format(centY, "###0.0##").Replace(",", ".") + ")" + ControlChars.NewLine
                Info = Info + " Radio: " + radioStrela.ToString + ControlChars.NewLine
                pixColor = img.GetPixel(PosX, PosY)
                Info = Info + " (R, G, B): (" + pixColor.R.ToString + ", " + pixColor.G.ToString + ", " + pixColor.B.ToString + ")" + ControlChars.NewLine
                ' GetBrightness returns HSL lightness from 0 to 1, scaled here to 0 to 255. Pure
                ' red (255, 0, 0) gives 0.5, shown as 127.5.
                Info = Info + " Brillo: " + (pixColor.GetBrightness * 255).ToString + ControlChars.NewLine

                'Calcula las coordenadas astronómicas del punto
                Dim rdc As String
                rdc = CalcAstroMetry(sender, PosX, PosY)
                Info = Info + rdc
                ' The window is 100 pixels tall without coordinates and 140 with the two extra
                ' coordinate lines.
                If rdc = "" Then
                    Me.frmInfo.Height = 100
                Else
                    Me.frmInfo.Height = 140
                End If
                Me.frmInfo.lInfo.Text = Info
            End If
        End If
    End Sub

    Private Function CalcAstroMetry(ByVal sender As ImgContainer, ByVal PosX As Integer, ByVal PosY As Integer) As String
        ' Coordinates are only computed once at least three stars in the window are marked
        ' Assigned. Below that, an empty string is returned and ImageInfo keeps the shorter
        ' window.
        Dim tolerance As Integer = 3
        Dim centralAR, centralDC As Double
        Dim decCentro, arCentro As Double
        Dim ad, pd As Double
        Dim cardinals As String
        Dim info As String
        Dim aData As VbAstrometryData
        Dim assignedRows As Integer

        With sender.AstrometryData.FoundStars.DefaultView
            ' The row filter is only used to count rows and is cleared right away, so later users
            ' of DefaultView see every row.
            .RowFilter = "Assigned = True"
            assignedRows = .Count
            .RowFilter = ""
        End With
        If assignedRows < tolerance Then Return ""
        ' The pixel at the image centre is the reference point. A 800x600 image gives (400, 300).
        centralAR = DirectCast(sender.Image, Bitmap).Width / 2
        centralDC = DirectCast(sender.Image, Bitmap).Height / 2
        aData = New VbAstrometryData
        aData.FoundStars = sender.AstrometryData.FoundStars
        aData.KnownStarsData = sender.AstrometryData.KnownStarsData
        ' The first CalcMat fills arCentro, decCentro and cardinals for the centre pixel. The
        ' window's own AstrometryData then uses those centre values with the cursor position to
        ' fill ad and pd.
        aData.CalcMat(centralAR, centralDC, arCentro, decCentro, cardinals)
        sender.AstrometryData.CalcMat(arCentro, decCentro, PosX, PosY, ad, pd)
        ' strHora formats right ascension and strGrad formats declination. Both lines are also
        ' shown as the image tooltip.
        info = "Coord.: " + "A.R.:" + AstroFunctions.strHora(ad) + " DC:" + AstroFunctions.strGrad(pd, False) + ControlChars.NewLine
        info = info + "Coord.Centro: " + "A.R.:" + AstroFunctions.strHora(arCentro) + " DC:" + AstroFunctions.strGrad(decCentro, False)
        sender.Ayuda.SetToolTip(sender.img, info)
        Return info
    End Function

    ''' <summary>
    ''' Runs on mouse down over an image, and only while the Astrometry menu item is checked.
    ''' FindStarInZone is given the active window's bitmap and the caller's FoundStars table, so
    ''' stars clicked here are added to that window's data. The returned string is kept but not
    ''' used.
    ''' </summary>
    Private Sub FindStar(ByVal img As Bitmap, ByRef AstData As Astrometry.AstrometryData, ByVal PosX As Integer, ByVal PosY As Integer)
        If mnAstrometry.Checked Then
            Dim movimiento As Integer = 5
            Dim limite As Integer = 50
            Dim Img1 As Bitmap
            Dim centroide As String

            Img1 = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            centroide = General.AstroUtils.FindStarInZone(New Drawing.Point(PosX, PosY), movimiento, Img1, AstData.FoundStars, limite)
        End If
    End Sub

    ''' <summary>
    ''' Toggles astrometry for the active "IMAGE" window only. The menu check, the ARDC menu and
    ''' button, and the window's own flag are set to the same value, and the window is repainted.
    ''' </summary>
    Private Sub mnAstrometry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAstrometry.Click
        Dim frmAstData As ImgContainer
        Dim status As Boolean

        If Not Me.ActiveMdiChild Is Nothing AndAlso Me.ActiveMdiChild.Tag = "IMAGE" Then
            frmAstData = Me.ActiveMdiChild
            status = Not frmAstData.AstroMetryStatus
            Me.mnAstrometry.Checked = status
            Me.mnARDC.Enabled = status
            Me.cmdARDC.Enabled = status
            frmAstData.AstroMetryStatus = status
            frmAstData.RePaint()
        End If
    End Sub

    Private Sub CargaDatos(ByRef AstData As Astrometry.AstrometryData)
        Dim m_uLocalAstroData As DataRow
        m_uLocalAstroData = AstData.FoundStars.NewRow
        m_uLocalAstroData("LocalX") = 284.0
        m_uLocalAstroData("LocalY") = 454.0
        m_uLocalAstroData("AR") = 11.062222222222223
        m_uLocalAstroData("DC") = 61.75
        m_uLocalAstroData("Radious") = 2
        AstData.FoundStars.Rows.Add(m_uLocalAstroData)

        m_uLocalAstroData = AstData.FoundStars.NewRow
        m_uLocalAstroData("LocalX") = 157.0
        m_uLocalAstroData("LocalY") = 62.0
        m_uLocalAstroData("AR") = 13.792222222222222
        m_uLocalAstroData("DC") = 49.3
        m_uLocalAstroData("Radious") = 2
        AstData.FoundStars.Rows.Add(m_uLocalAstroData)

        m_uLocalAstroData = AstData.FoundStars.NewRow
        m_uLocalAstroData("LocalX") = 546.0
        m_uLocalAstroData("LocalY") = 198.0
        m_uLocalAstroData("AR") = 14.845
        m_uLocalAstroData("DC") = 74.15
        m_uLocalAstroData("Radious") = 2
        AstData.FoundStars.Rows.Add(m_uLocalAstroData)

        m_uLocalAstroData = AstData.FoundStars.NewRow
        m_uLocalAstroData("LocalX") = 740.0
        m_uLocalAstroData("LocalY") = 383.0
        m_uLocalAstroData("AR") = 2.5302777777777776
        m_uLocalAstroData("DC") = 89.25
        m_uLocalAstroData("Radious") = 2
        AstData.FoundStars.Rows.Add(m_uLocalAstroData)

        Dim difData As DataRow
        Dim difKnown As DataRow

        'Rellena los datos de las estrellas conocidas
        For Each difData In AstData.FoundStars.Rows
            If CBool(Not difData("AR") = 0) And CBool(Not difData("DC") = 0) Then
                difData("Assigned") = True
                difKnown = AstData.KnownStarsData.NewRow
                difKnown("AR") = difData("AR")
                difKnown("DC") = difData("DC")
                difKnown("LocalX") = difData("LocalX")
                difKnown("LocalY") = difData("LocalY")
                AstData.KnownStarsData.Rows.Add(difKnown)
            End If
        Next
        AstData.KnownStarsData.AcceptChanges()
        AstData.FoundStars.AcceptChanges()

    End Sub

    ''Realizar la función tratamiento de colores
    Private Sub mnRGBLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnRGBLevels.Click

    End Sub

    Private Sub mnGamma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnGamma.Click
        Me.Gamma()
    End Sub

    Private Sub mnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnColor.Click
        Me.ColorProp()
    End Sub

    Private Sub mnHistoStretch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnHistoStretch.Click
        Me.HistoStretch()
    End Sub


    Private Sub mnEQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnEQ.Click

    End Sub

    Private Sub mnCurve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCurve.Click

    End Sub

    Private Sub mnInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnInvert.Click
        Me.Invert()
    End Sub

    Private Sub HistoStretch()
        ' Histogram stretching is refused for 8-bit indexed bitmaps with a message. Other bitmaps
        ' go through a RealRGBImage, are stretched, and the result replaces the window's image.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap
            Dim kpimg As Bitmap
            kpimg = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            If kpimg.PixelFormat = PixelFormat.Format8bppIndexed Then
                MsgBox("Esta opción no está disponible para imágenes con formato de color de 8 bits indizado")
                Exit Sub
            End If
            Dim histo As NetImgLib.Imaging.RealRGBImage
            img = kpimg
            histo = New NetImgLib.Imaging.RealRGBImage
            histo = histo.FromBitmap(img)
            histo.HistoStretch()
            DirectCast(Me.ActiveMdiChild, ImgContainer).Image = histo.ToBitmap
        End If
    End Sub

    Private Sub Invert()
        ' AForge's Invert filter returns a new bitmap, which replaces the window's image.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim img As Bitmap
            Dim filter As AForge.Imaging.Filters.Invert

            img = DirectCast(Me.ActiveMdiChild, ImgContainer).Image
            filter = New AForge.Imaging.Filters.Invert
            DirectCast(Me.ActiveMdiChild, ImgContainer).Image = filter.Apply(img)
        End If
    End Sub

    Private Sub Gamma()
        ' Same Filtros pattern, with the gamma filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.Gamma
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    Private Sub ColorProp()
        ' Same Filtros pattern, with the brightness and contrast filter kind.
        If Me.ActiveMdiChild IsNot Nothing AndAlso CBool(Me.ActiveMdiChild.Tag = "IMAGE" Or Me.ActiveMdiChild.Tag = "SIMAGE") Then
            Dim frmFilter As Filtros
            frmFilter = New Filtros
            frmFilter.ImageFrm = Me.ActiveMdiChild
            frmFilter.DoFilter = Filtros.FilterType.BrightnessContrast
            frmFilter.TopMost = True
            AddHandler frmFilter.NewImage, AddressOf Me.CreateImage
            frmFilter.ShowDialog()
        End If
    End Sub

    ''Crea mosaicos y ventanas
    Private Sub mnVertMosaic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnVertMosaic.Click
        ' Only "IMAGE" windows are counted and arranged. The client width minus 5 is split evenly
        ' between them. For example, a width of 1005 with 4 windows gives 250 each, placed at x 0,
        ' 250, 500 and 750. The height is the client height minus the toolbar and 5.
        Dim forms As System.Windows.Forms.Form
        Dim count As Integer = 0
        For Each forms In Me.MdiChildren
            If forms.Tag = "IMAGE" Then count = count + 1
        Next
        If count > 0 Then
            Dim winHeight, winWidth As Integer
            Dim x As Integer = 0
            winWidth = (Me.ClientSize.Width - 5) / count
            winHeight = Me.ClientSize.Height - DirectButton.Height - 5
            Dim currentForm As Form
            For Each forms In Me.MdiChildren
                If forms.Tag = "IMAGE" Then
                    currentForm = forms
                    currentForm.Location = New Point(x, 0)
                    currentForm.Size = New Size(winWidth, winHeight)
                    x = x + winWidth
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same layout as the vertical mosaic, stacked instead. The client height minus the toolbar and
    ''' 5 is split evenly between "IMAGE" windows. For example, 903 with 3 windows gives 301 each,
    ''' at y 0, 301 and 602.
    ''' </summary>
    Private Sub mnHorizMosaic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnHorizMosaic.Click
        Dim forms As System.Windows.Forms.Form
        Dim count As Integer = 0
        For Each forms In Me.MdiChildren
            If forms.Tag = "IMAGE" Then count = count + 1
        Next
        If count > 0 Then
            Dim winHeight, winWidth As Integer
            Dim y As Integer = 0
            winWidth = Me.ClientSize.Width - 5
            winHeight = (Me.ClientSize.Height - DirectButton.Height - 5) / count
            Dim currentForm As Form
            For Each forms In Me.MdiChildren
                If forms.Tag = "IMAGE" Then
                    currentForm = forms
                    currentForm.Location = New Point(0, y)
                    currentForm.Size = New Size(winWidth, winHeight)
                    y = y + winHeight
                End If
            Next
        End If
    End Sub

End Class
