' Main MDI window for the image program: it opens image files into child windows, tiles those
' windows, and passes commands from a floating toolbar form to the active image window. Load
' creates and places the toolbar, subscribes ToolBarAction to its Action event and initialises
' FreeImage; Closing undoes both. Every new image window is built by CreateImage. This covers
' files opened from disk and images raised by the registration window or by other image windows
' through their NewImage event. CreateImage gives each window the next Id and the "IMAGE" tag, and
' the tiling commands count windows by that tag.
Imports CCDCat.Filtros

Public Class MainForm

    ''' <summary>
    ''' Id counter, set to 1 in Load. CreateImage hands out the current value and then increments
    ''' it, so window ids run 1, 2, 3 in creation order for the session.
    ''' </summary>
    Private NextId As Long

    ''' <summary>
    ''' Values carried by the toolbar's Action event into ToolBarAction. Only evOpen and evRegiStack
    ''' are acted on when no image window is active.
    ''' </summary>
    Public Enum ToolBarEvents
        evOpen = 0
        evRegiStack = 1
        evSave = 2
        evCopy = 3
        evFlipHorizontal = 4
        evFlipVertical = 5
        evRot90Rigth = 6
        evRot90Left = 7
        evRot180 = 8
        evRotFree = 9
        evResize = 10
        evCrop = 11
        evInvert = 12
        evHistostretch = 13
        evDDP = 14
        evBinning = 15
    End Enum

    <STAThread()> Public Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private frmTool As Toolbar

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frmTool = New Toolbar

        Dim bound As Rectangle = Screen.PrimaryScreen.Bounds

        ' Aligns the toolbar's right edge with the primary screen's right edge: a 1920-pixel
        ' screen and a 200-pixel toolbar give Left = 1720.
        frmTool.Left = bound.Width - frmTool.Width
        frmTool.Top = 30

        AddHandler frmTool.Action, AddressOf ToolBarAction
        frmTool.Show()

        Me.NextId = 1

        FreeImageAPI.FreeImage.Initialise(False)
    End Sub

    ''' <summary>
    ''' FreeImage is released here to match the Initialise call in Load, and the toolbar is closed
    ''' because it is a separate form, not an MDI child.
    ''' </summary>
    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        FreeImageAPI.FreeImage.DeInitialise()
        frmTool.Close()
        frmTool.Dispose()
    End Sub

    Private Sub mnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnOpen.Click
        Try
            Call OpenFile()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub mnAlignStak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAlignStak.Click
        AlignStak()
    End Sub

    Private Sub mnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnExit.Click
        frmTool.Close()
        frmTool.Dispose()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub mnAcercaDe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAcercaDe.Click
        Dim objAcercaDe As New AcercaDe
        objAcercaDe.Show()
    End Sub

    Private Sub mnVertMosaic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnVertMosaic.Click
        Dim numCol As Integer = 0
        Dim alto As Integer
        Dim subwidth As Integer
        Dim frm As Form
        Dim subLeft As Integer = 0

        ' Only children tagged "IMAGE" are counted and moved, so the registration window tagged
        ' "REG" keeps its place.
        For Each frm In MdiChildren
            If frm.Tag = "IMAGE" Then
                numCol += 1
            End If
        Next
        If numCol > 0 Then
            ' Columns share the client width minus 5. With a width of 1005 and 3 images, 1000 / 3
            ' = 333.33 is rounded to 333 on assignment to Integer, giving Left values 0, 333 and
            ' 666.
            subwidth = ((ClientSize.Width - (5)) / numCol)
            alto = (ClientSize.Height - (5))
            For Each frm In MdiChildren
                If frm.Tag = "IMAGE" Then
                    frm.Location = New Point(subLeft, 0)
                    frm.Size = New System.Drawing.Size(subwidth, alto)
                    subLeft += subwidth
                End If
            Next
        End If
    End Sub

    Private Sub mnHorizMosaic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnHorizMosaic.Click
        Dim numRow As Integer = 0
        Dim ancho As Integer
        Dim subheight As Integer
        Dim frm As Form
        Dim subTop As Integer = 0

        For Each frm In MdiChildren
            If frm.Tag = "IMAGE" Then
                numRow += 1
            End If
        Next
        If numRow > 0 Then
            ancho = (ClientSize.Width - (5))
            ' Same split as the vertical mosaic, but by rows: each window spans the full width
            ' minus 5, and its Top advances by subheight.
            subheight = ((ClientSize.Height - (5)) / numRow)
            For Each frm In MdiChildren
                If frm.Tag = "IMAGE" Then
                    frm.Location = New Point(0, subTop)
                    frm.Size = New System.Drawing.Size(ancho, subheight)
                    subTop += subheight
                End If
            Next
        End If
    End Sub

    Private Sub OpenFile()
        ' Filter entries come in description|pattern pairs: first the image extensions, then all
        ' files.
        Dim filtro As String = "Archivos de imagen|*.jpg;*.bmp;*.gif;*.tif;*.fit|"
        filtro = filtro & "Todos los archivos (*.*)|*.*"
        OpenFileDialog1.Filter = filtro
        OpenFileDialog1.FilterIndex = 0
        OpenFileDialog1.Multiselect = True

        Dim nFiles As Integer
        Dim i As Integer
        Dim archivo As String
        Dim frmImg As ImgContainer
        Dim imagen As CCDCatImgLib.RGBImage

        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Cursor = Cursors.WaitCursor
            nFiles = OpenFileDialog1.FileNames.Length
            ' A failure on one file shows its message and the loop goes on to the next selected
            ' file.
            For i = 0 To nFiles - 1
                archivo = OpenFileDialog1.FileNames(i)
                Try
                    imagen = New CCDCatImgLib.RGBImage
                    ' FromFile returns the loaded image, which replaces the empty instance used
                    ' only to make the call.
                    imagen = imagen.FromFile(archivo)
                    ' CreateImage returns the new window through the ByRef frmImg, which lets the
                    ' caller mark it uncalibrated right after.
                    CreateImage(imagen, archivo, frmImg)
                    frmImg.IsCalibrate = False
                Catch e As Exception
                    Cursor = Cursors.Default
                    MsgBox(e.Message)
                End Try
            Next
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Also serves as the NewImage handler for image windows and the registration window, so
    ''' derived images get their own window and Id.
    ''' </summary>
    Public Sub CreateImage(ByRef img As CCDCatImgLib.RGBImage, ByVal title As String, ByRef frmImg As ImgContainer)
        frmImg = New ImgContainer

        frmImg.MdiParent = Me
        frmImg.WindowState = FormWindowState.Normal
        frmImg.AutoScroll = True
        frmImg.RGBImage = img

        'Extraer el nombre final del string del archivo a cargar
        title = General.ExtractName(title)
        ' Drops the extension from the last dot, so "m42.fit" becomes "m42" and "a.b.fit" becomes
        ' "a.b". A name whose only dot is at index 0 is kept whole.
        If title.LastIndexOf(".") > 0 Then
            title = title.Substring(0, title.LastIndexOf("."))
        End If
        frmImg.Title = title

        frmImg.Text = title & " (" & frmImg.Zoom.ToString & "%)"
        frmImg.Tag = "IMAGE"

        frmImg.Id = Me.NextId
        Me.NextId += 1

        ' Subscribing each new window means any image it raises comes back here and opens another
        ' window.
        AddHandler frmImg.NewImage, AddressOf CreateImage
        frmImg.Show()
    End Sub

    Public Sub ToolBarAction(ByVal e As ToolBarEvents)
        ' Any command other than Open or RegiStack needs an active child named "ImgContainer";
        ' without one, the command is ignored.
        If Me.ActiveMdiChild Is Nothing And Not ((e = ToolBarEvents.evOpen) Or (e = ToolBarEvents.evRegiStack)) Then Return
        If Not ((e = ToolBarEvents.evOpen) Or (e = ToolBarEvents.evRegiStack)) Then
            If Me.ActiveMdiChild.Name <> "ImgContainer" Then
                Return
            End If
        End If

        ' TryCast yields Nothing for any other child form, but the evOpen and evRegiStack cases
        ' never use the With target.
        With TryCast(Me.ActiveMdiChild, ImgContainer)
            Select Case e
                Case ToolBarEvents.evOpen : Me.OpenFile()
                Case ToolBarEvents.evRegiStack : Me.AlignStak()
                Case ToolBarEvents.evSave : .SaveFile()
                Case ToolBarEvents.evCopy : .CopyImage()
                Case ToolBarEvents.evFlipHorizontal : .HFlip()
                Case ToolBarEvents.evFlipVertical : .VFlip()
                Case ToolBarEvents.evRot90Rigth : .Rot90Right()
                Case ToolBarEvents.evRot90Left : .Rot90Left()
                Case ToolBarEvents.evRot180 : .Rot180()
                Case ToolBarEvents.evRotFree : .CustomRotate()
                Case ToolBarEvents.evResize : .Rezise()
                Case ToolBarEvents.evCrop : .Crop()
                Case ToolBarEvents.evDDP : .ApplyFilter(Filtros.FilterType.DDP)
                Case ToolBarEvents.evBinning : .Binning()
                Case ToolBarEvents.evHistostretch : .HistoStretch()
                Case ToolBarEvents.evInvert : .Invert()
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Opens a registration window at (0, 75) above other windows. Its "REG" tag keeps it out of
    ''' the tiling, and its NewImage event feeds CreateImage.
    ''' </summary>
    Private Sub AlignStak()
        'Alinear Imagenes
        Dim frmRegiStack As New FRRegistration
        Dim pos As New Point
        pos.X = 0
        pos.Y = 75
        frmRegiStack.Location = pos
        frmRegiStack.WindowState = FormWindowState.Normal
        frmRegiStack.Tag = "REG"
        frmRegiStack.TopMost = True

        AddHandler frmRegiStack.NewImage, AddressOf CreateImage
        frmRegiStack.Show()
    End Sub
End Class
