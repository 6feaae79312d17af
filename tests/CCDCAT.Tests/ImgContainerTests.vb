Imports System.IO
Imports System.Linq
Imports System.Drawing.Imaging
Imports System.Reflection
Imports CCDCAT
Imports CCDCatImgLib
Imports TB = CCDCAT.MainForm.ToolBarEvents
Imports MB = System.Windows.Forms.MouseButtons

''' <summary>The image window's jobs, started as the user starts them: toolbar, menus, dialogs.</summary>
Public Class ImgContainerTests

    ''' <summary>Runs act on the first shown modal form that pick accepts, from inside its modal loop.</summary>
    Private Shared Sub OnForm(pick As Func(Of Form, Boolean), act As Action(Of Form))
        ' Only starts a 50 ms poll and returns, so it must be called before the action that shows
        ' the dialog, whose modal loop then pumps the ticks.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso pick(x))
                If f Is Nothing Then Return
                ' Stopped before act so act runs once; each later dialog needs its own OnForm.
                tm.Stop()
                act(f)
            End Sub
        tm.Start()
    End Sub

    Friend Shared Sub OnDialog(Of T As Form)(act As Action(Of T))
        OnForm(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    Friend Shared Sub Press(f As Control, name As String)
        Ctl(Of Button)(f, name).PerformClick()
    End Sub

    Friend Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        ' Searches all descendants; (0) throws when no control has the name and CType when it has
        ' another type.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Raises a protected On... event method of a control, as the mouse would.</summary>
    Private Shared Sub Raise(c As Control, name As String, e As EventArgs)
        ' The lookup names e's runtime type, so the overload taking exactly that type is called,
        ' such as OnMouseDown(MouseEventArgs); DoEvents then runs whatever the handler posted
        ' before the test asserts.
        c.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    Private Shared Function Mouse(b As MB, x As Integer, y As Integer, Optional delta As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(b, 1, x, y, delta)
    End Function

    Friend Shared Function Win(main As MainForm, img As RGBImage, Optional title As String = "t.fit") As ImgContainer
        Dim frm As ImgContainer = Nothing
        ' CreateImage hands the new window back through frm; DoEvents lets it show before use. The
        ' default title gives the caption t (100%) the tests expect.
        main.CreateImage(img, title, frm)
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Last(main As MainForm) As ImgContainer
        Return CType(main.MdiChildren.Last(), ImgContainer)
    End Function

    Private Shared Sub Near(expected As IEnumerable(Of Single), actual As Single(), Optional tol As Single = 0.0001)
        Assert.Equal(actual.Length, expected.Count())
        Assert.All(expected.Zip(actual, Function(x, y) Math.Abs(x - y)), Sub(d) Assert.InRange(d, 0, tol))
    End Sub

    Private Shared Function Tmp(name As String) As String
        Return Path.Combine(Path.GetTempPath(), name)
    End Function

    ''' <summary>Types names into the file dialog's name box and presses its Open/Save button.</summary>
    Private Shared Sub PickFile(text As String)
        ' The file dialog is taken to be any modal form holding an editable ComboBox, its name
        ' box; AcceptButton is its Open or Save button.
        Dim box = Function(f As Control) AllControls(f).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        OnForm(Function(f) box(f) IsNot Nothing, Sub(f)
                box(f).Text = text
                CType(f.AcceptButton, Button).PerformClick()
            End Sub)
    End Sub

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>An 8-bit grey FITS file, rows stored bottom up.</summary>
    Private Shared Sub WriteFits(path As String, w As Integer, h As Integer, data As Byte())
        ' Each FITS card is the key padded to 8, then "= " and the value right-aligned in 20,
        ' padded to 80 characters; END closes the header.
        Dim head = String.Concat({"SIMPLE", "BITPIX", "NAXIS", "NAXIS1", "NAXIS2"}.Zip({"T", "8", "2", w.ToString(), h.ToString()}, Function(k, v) String.Format("{0,-8}= {1,20}", k, v).PadRight(80))) & "END".PadRight(80)
        ' Header and data are each padded, with spaces or zeros, to one 2880-byte block, so data
        ' may hold at most 2880 bytes.
        File.WriteAllBytes(path, Text.Encoding.ASCII.GetBytes(head.PadRight(2880)).Concat(data).Concat(New Byte(2880 - data.Length - 1) {}).ToArray())
    End Sub

    <Fact>
    Public Sub OpenReadsEachKindAtOnceAndReportsTheUnreadableFile()
        Dim main = StartMain()
        ' o6.fit, unreadable, sits third so the files after it must still open.
        Dim names = {"o1.jpg", "o2.bmp", "o6.fit", "o3.gif", "o4.tif", "o5.fit"}
        Using bmp As New Bitmap(3, 2)
            bmp.SetPixel(1, 0, Color.FromArgb(255, 128, 0))
            Dim fmts = {ImageFormat.Jpeg, ImageFormat.Bmp, ImageFormat.Gif, ImageFormat.Tiff}
            For i = 0 To 3
                ' Index 2 (o6.fit) is skipped: i = 2 and 3 write names 3 and 4, the GIF and TIFF.
                bmp.Save(Tmp(names(If(i < 2, i, i + 1))), fmts(i))
            Next
        End Using
        ' FITS stores the bottom row first, so of 10..60 the row 40 50 60 is the top; hence 40/255
        ' at (0, 0) and 20/255 at (1, 1) below.
        WriteFits(Tmp("o5.fit"), 3, 2, {10, 20, 30, 40, 50, 60})
        File.WriteAllText(Tmp("o6.fit"), "not a fits file")
        Dim message As String = Nothing
        PickFile(String.Join(" ", names.Select(Function(n) """" & Tmp(n) & """")))
        ' The error box is found by its runtime type name, its text read from a non-public field,
        ' and then closed so its modal loop ends.
        OnForm(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f)
                message = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                f.Close()
            End Sub)
        main.ToolBarAction(TB.evOpen)
        Dim wins = main.MdiChildren.Cast(Of ImgContainer)().ToArray()
        ' Windows follow list order without o6, captioned by name without extension plus the zoom.
        Assert.Equal({"o1 (100%)", "o2 (100%)", "o3 (100%)", "o4 (100%)", "o5 (100%)"}, wins.Select(Function(w) w.Text))
        Assert.All(wins, Sub(w) Assert.Equal({3, 2}, {w.RGBImage.Width, w.RGBImage.Height}))
        ' The lossless BMP must give exactly 0, 128/255 and 1 for the pixel set to (255, 128, 0),
        ' listed in the order the assertion reads them.
        Assert.Equal({0, 128 / 255.0F, 1}, {Px(wins(1).RGBImage, 1, 0, 0), Px(wins(1).RGBImage, 1, 0, 1), Px(wins(1).RGBImage, 1, 0, 2)})
        Assert.Equal(Px(wins(1).RGBImage, 1, 0, 1), Px(wins(3).RGBImage, 1, 0, 1))
        Assert.Equal({40 / 255.0F, 20 / 255.0F}, {Px(wins(4).RGBImage, 0, 0), Px(wins(4).RGBImage, 1, 1)})
        Assert.StartsWith("No se puede leer la imagen " & Tmp("o6.fit"), message)
        main.Close()
    End Sub

    <Fact>
    Public Sub SaveWritesThePickedFileFromToolbarAndMenu()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(5, 4))
        Dim check = Sub(name As String)
                Dim back = New RGBImage().FromFile(Tmp(name))
                ' One 8-bit step, 1/255, is allowed per value.
                Near(frm.RGBImage.Data, back.Data, 1 / 255.0F)
                Assert.Equal(name, frm.Text)
            End Sub
        ' Deleted first so the check reads a file written by this run.
        File.Delete(Tmp("s1.tif"))
        PickFile(Tmp("s1.tif"))
        main.ToolBarAction(TB.evSave)
        check("s1.tif")
        File.Delete(Tmp("s2.tif"))
        PickFile(Tmp("s2.tif"))
        ClickMenu(frm.Menu, "Archivo", "Guardar")
        check("s2.tif")
        main.Close()
    End Sub

    <Fact>
    Public Sub MergedArchivoMenuOpensSavesAndClosesTheActiveImage()
        Dim main = StartMain()
        Dim a = Win(main, Pattern(5, 4), "a.fit")
        ' Under Mono the bar shown over an image window is the active child's merged menu.
        Dim bar = Function() main.ActiveMdiChild.MergedMenu
        Using bmp As New Bitmap(3, 2)
            bmp.Save(Tmp("m1.bmp"), ImageFormat.Bmp)
        End Using
        PickFile(Tmp("m1.bmp"))
        ClickMenu(bar(), "Archivo", "Abrir")
        Dim b = Last(main)
        Assert.Equal("m1 (100%)", b.Text)
        File.Delete(Tmp("m2.tif"))
        PickFile(Tmp("m2.tif"))
        ClickMenu(bar(), "Archivo", "Guardar")
        Assert.Equal(b.RGBImage.Data, New RGBImage().FromFile(Tmp("m2.tif")).Data)
        Assert.Equal("m2.tif", b.Text)
        ' Cerrar closes the active child, b, leaving a as the only window.
        ClickMenu(bar(), "Archivo", "Cerrar")
        Assert.True(b.IsDisposed)
        Assert.Same(a, main.MdiChildren.Single())
        main.Close()
    End Sub

    <Fact>
    Public Sub OpenedPictureIsOnTheScreenAtOneToOne()
        Dim main = StartMain()
        Dim img As New RGBImage(40, 30, 3)
        For i = 0 To img.Data.Length - 1
            img.Data(i) = {0, 0.5F, 1}(i Mod 3)
        Next
        Dim pic = Ctl(Of PictureBox)(Win(main, img), "img")
        ' Refresh paints now so the screen copy reads the drawn picture; the window must be
        ' visible and uncovered.
        pic.Refresh()
        Using shot As New Bitmap(1, 1), g = Graphics.FromImage(shot)
            g.CopyFromScreen(pic.PointToScreen(New Point(20, 15)), Point.Empty, shot.Size)
            ' Values 0, 0.5 and 1 must show as red 255, green 128 (0.5 of 255, rounded) and blue
            ' 0.
            Assert.Equal(Color.FromArgb(255, 128, 0), shot.GetPixel(0, 0))
        End Using
        main.Close()
    End Sub

    <Fact>
    Public Sub FlipsAndRotationsFromToolbarAndMenuMoveKnownPixels()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(5, 3))
        Dim src = CType(frm.RGBImage.Clone(), RGBImage)
        Dim tool = Application.OpenForms.OfType(Of Toolbar)().Single()
        ' Presses the toolbar button, checks the size and where source pixel (3, 1) went, then
        ' runs the menu item, which must undo the button exactly.
        Dim check = Sub(button As String, w As Integer, h As Integer, map As Func(Of Integer, Integer, Point), menu As String())
                Ctl(Of Button)(tool, button).PerformClick()
                Dim r = frm.RGBImage
                Assert.Equal({w, h}, {r.Width, r.Height})
                Dim m = map(3, 1)
                Assert.Equal({Px(src, 3, 1, 0), Px(src, 3, 1, 2)}, {Px(r, m.X, m.Y, 0), Px(r, m.X, m.Y, 2)})
                ClickMenu(frm.Menu, menu)
                Assert.Equal(src.Data, frm.RGBImage.Data)
            End Sub
        ' On 5 x 3, (3, 1) mirrors to (4 - 3, 1) = (1, 1).
        check("cmdFlipHorizontal", 5, 3, Function(x, y) New Point(4 - x, y), {"Imagen", "Geometría", "Espejo Horizontal"})
        check("cmdFlipVertical", 5, 3, Function(x, y) New Point(x, 2 - y), {"Imagen", "Geometría", "Espejo vertical"})
        ' 5 x 3 turns into 3 x 5 and (3, 1) goes to (2 - 1, 3) = (1, 3); the listed menu item
        ' turns it back.
        check("cmdRot90Right", 3, 5, Function(x, y) New Point(2 - y, x), {"Imagen", "Geometría", "Rotar", "90º a la izquierda"})
        check("cmdRot90Left", 3, 5, Function(x, y) New Point(y, 4 - x), {"Imagen", "Geometría", "Rotar", "90º a la derecha"})
        check("cmdRot180", 5, 3, Function(x, y) New Point(4 - x, 2 - y), {"Imagen", "Geometría", "Rotar", "180º"})
        main.Close()
    End Sub

    <Fact>
    Public Sub DuplicateOpensACopyAndCloseClosesTheWindow()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(6, 4))
        main.ToolBarAction(TB.evCopy)
        Dim dup = Last(main)
        Assert.NotSame(frm, dup)
        Assert.NotSame(frm.RGBImage, dup.RGBImage)
        Assert.Equal(frm.RGBImage.Data, dup.RGBImage.Data)
        ClickMenu(frm.Menu, "Imagen", "Duplicar")
        Assert.Equal(frm.RGBImage.Data, Last(main).RGBImage.Data)
        Assert.Equal(3, main.MdiChildren.Length)
        ' Closed from dup's own menu, which must dispose dup and drop it from the MDI children.
        ClickMenu(dup.Menu, "Archivo", "Cerrar")
        Assert.True(dup.IsDisposed)
        Assert.DoesNotContain(dup, main.MdiChildren)
        main.Close()
    End Sub

    <Fact>
    Public Sub InvertStretchAndStatisticsChangeThePixels()
        Dim main = StartMain()
        Dim src = Pattern(6, 4, 1)
        Dim frm = Win(main, CType(src.Clone(), RGBImage))
        main.ToolBarAction(TB.evInvert)
        ' The toolbar maps v to 1 - v; the menu item inverts again, restoring the source.
        Assert.Equal(src.Data.Select(Function(v) 1 - v), frm.RGBImage.Data)
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Invertir")
        Assert.Equal(src.Data, frm.RGBImage.Data)
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Estadisticos", "Ajustar Histograma")
        ' Values run from 0 to 11/16, stretched to 0..1.
        Near(src.Data.Select(Function(v) v * 16 / 11), frm.RGBImage.Data)
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Estadisticos", "Sustraer Media")
        Assert.Equal(0, frm.RGBImage.Data.Average(), 5)
        Dim before = frm.RGBImage.Data.ToArray()
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Estadisticos", "Sustraer Mediana")
        ' The expected median is the sorted value at index 12, the thirteenth smallest.
        Near(before.Select(Function(v) v - before.OrderBy(Function(x) x).ElementAt(12)), frm.RGBImage.Data)
        main.ToolBarAction(TB.evHistostretch)
        Assert.Equal(0, frm.RGBImage.Data.Min(), 5)
        Assert.Equal(1, frm.RGBImage.Data.Max(), 5)
        main.Close()
    End Sub

    <Fact>
    Public Sub CropDragOpensTheRectangleAsANewWindow()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(8, 6))
        Dim pic = Ctl(Of PictureBox)(frm, "img")
        main.ToolBarAction(TB.evCrop)
        ' At 100 % screen and image points agree; the drag from (2, 1) to (5, 3) keeps both
        ' corners: 5 - 2 + 1 = 4 wide, 3 - 1 + 1 = 3 high.
        Raise(pic, "OnMouseDown", Mouse(MB.Left, 2, 1))
        Raise(pic, "OnMouseMove", Mouse(MB.Left, 4, 2))
        Raise(pic, "OnMouseMove", Mouse(MB.Left, 5, 3))
        Raise(pic, "OnMouseUp", Mouse(MB.Left, 5, 3))
        Dim crop = Last(main).RGBImage
        Assert.Equal({4, 3}, {crop.Width, crop.Height})
        For p = 0 To 2
            Assert.Equal(Px(frm.RGBImage, 2, 1, p), Px(crop, 0, 0, p))
            Assert.Equal(Px(frm.RGBImage, 5, 3, p), Px(crop, 3, 2, p))
        Next
        Assert.Equal("t (100%)", frm.Text)
        ' The previous crop opened a new window, so frm is activated for the next toolbar crop,
        ' now at zoom 300.
        frm.Activate()
        frm.Zoom = 300
        main.ToolBarAction(TB.evCrop)
        ' A click with no drag: (6, 3) on screen is (6 / 3, 3 / 3) = (2, 1) in the image, giving a
        ' 1 x 1 crop of that pixel.
        Raise(pic, "OnMouseDown", Mouse(MB.Left, 6, 3))
        Raise(pic, "OnMouseUp", Mouse(MB.Left, 6, 3))
        crop = Last(main).RGBImage
        Assert.Equal({1, 1}, {crop.Width, crop.Height})
        Assert.Equal(Px(frm.RGBImage, 2, 1), Px(crop, 0, 0))
        main.Close()
    End Sub

    <Fact>
    Public Sub ClickAndWheelZoomWithinBoundsAndCaptionShowsIt()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(40, 30))
        Dim pic = Ctl(Of PictureBox)(frm, "img")
        ' A right click zooms in by 10: 100 to 110, so 40 x 30 is shown at 44 x 33.
        Raise(pic, "OnMouseUp", Mouse(MB.Right, 3, 3))
        Assert.Equal(110, frm.Zoom)
        Assert.Equal("t (110%)", frm.Text)
        Assert.Equal(New Size(44, 33), pic.Size)
        Raise(pic, "OnMouseUp", Mouse(MB.Left, 3, 3))
        ' Each left click zooms out by 10: 110, 100, 90.
        Raise(pic, "OnMouseUp", Mouse(MB.Left, 3, 3))
        Assert.Equal("t (90%)", frm.Text)
        ' On the form, a delta of 240 is two notches: 90 back to 110.
        Raise(frm, "OnMouseWheel", Mouse(MB.None, 3, 3, 240))
        Assert.Equal("t (110%)", frm.Text)
        frm.Zoom = 1000
        Raise(pic, "OnMouseUp", Mouse(MB.Right, 3, 3))
        ' 1000 is the top: neither a right click nor a wheel notch goes higher.
        Raise(frm, "OnMouseWheel", Mouse(MB.None, 3, 3, 120))
        Assert.Equal(1000, frm.Zoom)
        frm.Zoom = 10
        Raise(pic, "OnMouseUp", Mouse(MB.Left, 3, 3))
        ' 10 is the bottom: neither a left click nor a notch down goes lower.
        Raise(frm, "OnMouseWheel", Mouse(MB.None, 3, 3, -120))
        Assert.Equal("t (10%)", frm.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub BinningPreviewsOnTheWindowAndDividesTheBlockSum()
        Dim main = StartMain()
        Dim src = Pattern(6, 4)
        Dim frm = Win(main, CType(src.Clone(), RGBImage))
        Dim pic = Ctl(Of PictureBox)(frm, "img")
        Dim preview As Size
        OnDialog(Of frmBinning)(Sub(d)
                ' Moving to 1 and back makes the combo report a change to 0 even if 0 was already
                ' selected.
                Ctl(Of ComboBox)(d, "cBinning").SelectedIndex = 1
                Ctl(Of ComboBox)(d, "cBinning").SelectedIndex = 0
                ' Read from the image window's picture while the dialog is still open: the preview
                ' is drawn there before Aplicar.
                preview = pic.Image.Size
                Dim bar = Ctl(Of TrackBar)(d, "BarBinning")
                bar.Value = 2
                ' Setting Value raises no Scroll, so OnScroll is raised as a drag would.
                Raise(bar, "OnScroll", EventArgs.Empty)
                Press(d, "cmdApply")
            End Sub)
        main.ToolBarAction(TB.evBinning)
        Assert.Equal(New Size(3, 2), preview)
        Dim r = frm.RGBImage
        Assert.Equal({3, 2}, {r.Width, r.Height})
        For p = 0 To 2
            ' Result pixel (1, 1) covers source block (2..3, 2..3); the expected value is its sum
            ' divided by 2, the value given to BarBinning.
            Dim sum = Px(src, 2, 2, p) + Px(src, 3, 2, p) + Px(src, 2, 3, p) + Px(src, 3, 3, p)
            Assert.Equal(sum / 2, Px(r, 1, 1, p), 5)
        Next
        Assert.Equal(New Size(3, 2), pic.Image.Size)
        main.Close()
    End Sub

    <Fact>
    Public Sub ResizeDialogScalesByPercentWithTheChosenInterpolation()
        Dim main = StartMain()
        Dim src = Pattern(40, 20)
        Dim frm = Win(main, CType(src.Clone(), RGBImage))
        OnDialog(Of Global.CCDCAT.Resize)(Sub(d)
                Ctl(Of ComboBox)(d, "cResampleMethod").SelectedIndex = 0
                ' Only the width percentage is set, yet both sides halve: 40 x 20 becomes 20 x 10.
                Ctl(Of NumericUpDown)(d, "PorcentW").Value = 50
                Press(d, "cmdApply")
            End Sub)
        main.ToolBarAction(TB.evResize)
        Dim r = frm.RGBImage
        Assert.Equal({20, 10}, {r.Width, r.Height})
        ' With resample method 0, result (3, 4) must equal source (6, 8), twice its coordinates.
        Assert.Equal(Px(src, 6, 8, 1), Px(r, 3, 4, 1))
        Assert.Equal("t (100%)", frm.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub CustomRotateUsesAngleDirectionFillAndSize()
        Dim main = StartMain()
        Dim src = Pattern(9, 3)
        Dim frm = Win(main, CType(src.Clone(), RGBImage))
        Dim rotate = Sub(angle As Integer, right As Boolean, keep As Boolean)
                OnDialog(Of Global.CCDCAT.Rotate)(Sub(d)
                Ctl(Of NumericUpDown)(d, "NAngulo").Value = angle
                Ctl(Of RadioButton)(d, If(right, "RRight", "RLeft")).Checked = True
                Ctl(Of CheckBox)(d, "chkKeepSize").Checked = keep
                Ctl(Of Button)(d, "bkColor").ForeColor = Color.FromArgb(255, 128, 0)
                Ctl(Of ComboBox)(d, "cResampleMethod").SelectedIndex = 0
                Press(d, "cmdApply")
            End Sub)
                ClickMenu(frm.Menu, "Imagen", "Geometría", "Rotar", "Personalizado")
            End Sub
        rotate(90, True, False)
        Assert.Equal({3, 9}, {frm.RGBImage.Width, frm.RGBImage.Height})
        ' 90 right on 9 x 3 gives 3 x 9, source (0, 0) landing at (2, 0).
        Assert.Equal(Px(src, 0, 0, 2), Px(frm.RGBImage, 2, 0, 2))
        rotate(90, False, False)
        Assert.Equal(src.Data, frm.RGBImage.Data)
        rotate(45, True, True)
        Assert.Equal({9, 3}, {frm.RGBImage.Width, frm.RGBImage.Height})
        ' At 45 with keep size, corner (0, 0) falls outside the turned source and must take the
        ' fill colour (255, 128, 0), read in the order the open test uses.
        Assert.Equal({0, 128 / 255.0F, 1}, {Px(frm.RGBImage, 0, 0, 0), Px(frm.RGBImage, 0, 0, 1), Px(frm.RGBImage, 0, 0, 2)})
        main.Close()
    End Sub

    <Fact>
    Public Sub DDPButtonOpensTheFilterDialogOnDDP()
        Dim main = StartMain()
        Win(main, Pattern(20, 20))
        Dim shown As Control = Nothing
        OnDialog(Of Filtros)(Sub(d)
                ' The settings panel shown is the first child of pnContainer; the dialog is closed
                ' without applying.
                shown = Ctl(Of Panel)(d, "pnContainer").Controls(0)
                d.Close()
            End Sub)
        main.ToolBarAction(TB.evDDP)
        Assert.IsType(Of Global.CCDCAT.CCDCat.Filters.DDP)(shown)
        main.Close()
    End Sub

    <Fact>
    Public Sub ImgMathAppliesEachOperationWithTheSecondImage()
        Dim main = StartMain()
        Dim a = Win(main, Pattern(6, 4), "a.fit")
        Dim bImg = Pattern(6, 4)
        For i = 0 To bImg.Data.Length - 1
            ' A permuted copy of the pattern, halved and raised by 0.25, so for pattern values in
            ' 0..1 it stays within 0.25..0.75, away from zero for Div.
            bImg.Data(i) = 0.25F + bImg.Data((i * 7) Mod bImg.Data.Length) / 2
        Next
        Dim b = Win(main, bImg, "b.fit")
        Dim med = New RGBImageStats(bImg).Median
        Dim ops As New Dictionary(Of String, Func(Of Single, Single, Integer, Single)) From {
            {"Add", Function(x, y, p) x + y}, {"Sub", Function(x, y, p) x + y - 1}, {"Dif", Function(x, y, p) x - y},
            {"AbsDif", Function(x, y, p) Math.Abs(x - y)}, {"Div", Function(x, y, p) x / y},
            {"NormDiv", Function(x, y, p) x / (y / med(p))}, {"Mul", Function(x, y, p) x * y}}
        Dim newImage = False
        For Each op In ops
            ' Taken fresh each pass, since passes writing back to a change its image.
            Dim src = CType(a.RGBImage.Clone(), RGBImage)
            Dim preview As Bitmap = Nothing
            OnDialog(Of ImgMath)(Sub(d)
                ' SelectedValue picks the operator by its key, cImage index 1 is b, and cmdAddMath
                ' adds the operation before the preview is read.
                Ctl(Of ComboBox)(d, "cOperator").SelectedValue = op.Key
                Ctl(Of ComboBox)(d, "cImage").SelectedIndex = 1
                Press(d, "cmdAddMath")
                Dim pv = d.Controls.Find("fltPreview", True)(0)
                ' Cloned so the bitmap can still be checked after the dialog is gone.
                preview = CType(pv.GetType().GetField("previewImage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pv), Bitmap).Clone()
                Ctl(Of CheckBox)(d, "chkNewImage").Checked = newImage
                Press(d, "cmdApply")
            End Sub)
            ' The previous pass may have opened a new window, so a is activated before its menu
            ' opens the dialog.
            a.Activate()
            ClickMenu(a.Menu, "Imagen", "Operaciones")
            ' newImage alternates, so successive operations write a new window and a in turn.
            Dim r = If(newImage, Last(main).RGBImage, a.RGBImage)
            Near(Enumerable.Range(0, src.Data.Length).Select(Function(i) op.Value(src.Data(i), bImg.Data(i), i Mod 3)), r.Data)
            ' The preview is 8-bit: the result's third value at (1, 1), clamped to 0..1 and scaled
            ' by 255, must match its red within 1.
            Dim want = Math.Max(0, Math.Min(1, r.Data(r.IndexOf(1, 1, 2))))
            Assert.InRange(preview.GetPixel(1, 1).R, CInt(want * 255) - 1, CInt(want * 255) + 1)
            newImage = Not newImage
        Next
        main.Close()
    End Sub
End Class
