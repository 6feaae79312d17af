Imports System.Reflection
Imports System.Linq
Imports CCDCAT
Imports CCDCatImgLib
Imports F = CCDCatImgLib.Filters

''' <summary>
''' Filtros as ImgContainer.ApplyFilter opens it (modally, from the image window's menu or the
''' toolbar): a timer sets the panel's values as the user does and clicks Aplicar.
''' </summary>
Public Class FiltrosTests
    ''' <summary>
    ''' Searches the whole control tree; First throws when no control has the name, so a renamed
    ''' control fails the test at once.
    ''' </summary>
    Private Shared Function Find(c As Control, name As String) As Control
        Return c.Controls.Find(name, True).First()
    End Function

    ''' <summary>
    ''' Looks the method up by name alone, so it must have one overload; the control then raises its
    ''' event as if the user had acted.
    ''' </summary>
    Private Shared Sub Raise(c As Control, method As String, e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Drags a panel's slider to value and lets go of it (or, with keys, moves it by keyboard: no mouse-up).</summary>
    Private Shared Sub Slide(p As Control, name As String, value As Integer, Optional keys As Boolean = False)
        Dim bar = CType(Find(p, name), TrackBar)
        ' Setting Value raises ValueChanged but not Scroll, so the panels' Scroll handlers, which
        ' store the value as in Vigneting, run only through the next call.
        bar.Value = value
        Raise(bar, "OnScroll", EventArgs.Empty)
        ' Panels such as Vigneting raise Apply on MouseUp; with keys it is left out, as when the
        ' bar is moved from the keyboard.
        If Not keys Then Raise(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>Clicks a filter node of the tree (or, with group, a group node).</summary>
    Private Shared Sub Pick(dlg As Form, node As String, Optional group As Boolean = False)
        Dim tree = CType(Find(dlg, "treeFilter"), TreeView)
        Dim nodes = tree.Nodes.Cast(Of TreeNode)()
        ' Top-level nodes are the groups and filters sit one level below, so SelectMany flattens
        ' just that level; setting SelectedNode acts like a click on it.
        If Not group Then nodes = nodes.SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)())
        tree.SelectedNode = nodes.First(Function(n) n.Text = node)
    End Sub

    Private Shared Function Panel(dlg As Form) As Control
        ' Read it again after each Pick rather than keeping the reference, since the panel shown
        ' follows the selected node.
        Return Find(dlg, "pnContainer").Controls(0)
    End Function

    ''' <summary>Runs open (which shows Filtros modally); when it is up, runs setup and clicks Aplicar.</summary>
    Friend Shared Sub Drive(open As Action, setup As Action(Of Form), Optional newImage As Boolean = False)
        ' open() blocks in the dialog's modal loop until it closes; the timer's ticks are pumped
        ' by that loop and are the only way to act on the dialog meanwhile.
        Dim err As Exception = Nothing, shown = False
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.OfType(Of Filtros)().FirstOrDefault(Function(d) d.Visible)
                               If dlg Is Nothing Then Return
                               ' Stopped before setup so a setup that pumps messages cannot
                               ' re-enter this handler and drive the dialog twice.
                               t.Stop() : shown = True
                               Try
                                   setup(dlg)
                                   CType(Find(dlg, "chkNewImage"), CheckBox).Checked = newImage
                               Catch ex As Exception
                                   err = ex
                               End Try
                               ' Clicked even after a failed setup so the dialog still ends and
                               ' open returns instead of leaving the test waiting.
                               CType(Find(dlg, "cmdApply"), Button).PerformClick()
                           End Sub
        t.Start()
        Try
            open()
        Finally
            t.Dispose()
        End Try
        If err IsNot Nothing Then Throw New Exception("setup", err)
        Assert.True(shown)
    End Sub

    Private Shared Sub AssertNear(expected As RGBImage, actual As RGBImage, Optional tol As Single = 0.00001F)
        ' Sizes first, so an image of another size fails here rather than by an index error; then
        ' each value within tol, naming the index that differs.
        Assert.Equal(expected.Data.Length, actual.Data.Length)
        For i = 0 To expected.Data.Length - 1
            Assert.True(Math.Abs(expected.Data(i) - actual.Data(i)) <= tol, $"pixel {i}: {expected.Data(i)} <> {actual.Data(i)}")
        Next
    End Sub

    Private Shared Function Seq(ParamArray fs() As F.IFilter) As F.FiltersSequence
        ' Added in argument order, the order the expected chain applies them;
        ' HoldChainsFiltersInOrder depends on it.
        Dim s As New F.FiltersSequence
        For Each x In fs : s.Add(x) : Next
        Return s
    End Function

    ''' <summary>Opens an image window, runs the filter through the dialog, compares with expected applied directly.</summary>
    Private Shared Sub Check(menu As String(), node As String, setup As Action(Of Control), expected As F.IFilter)
        Dim main = StartMain()
        Dim frm As ImgContainer = Nothing
        ' The window gets one Pattern(20, 14) and the expected result is computed from another, so
        ' the comparison needs Pattern to give the same image each call.
        main.CreateImage(Pattern(20, 14), "a.fit", frm)
        Drive(Sub()
                  ' With no menu path the dialog is opened from cmdDDP on the most recently opened
                  ' Toolbar form.
                  If menu Is Nothing Then CType(Find(Application.OpenForms.OfType(Of Toolbar)().Last(), "cmdDDP"), Button).PerformClick() Else ClickMenu(frm.Menu, menu)
              End Sub,
              Sub(dlg)
                  If node IsNot Nothing Then Pick(dlg, node)
                  setup(Panel(dlg))
              End Sub)
        AssertNear(expected.Apply(Pattern(20, 14)), frm.RGBImage)
        main.Close()
    End Sub

    ''' <summary>
    ''' Opens the dialog on Unharp Mask; tests needing another filter of that dialog pass a node
    ''' name for Pick.
    ''' </summary>
    Private Shared ReadOnly Filt As String() = {"Imagen", "Filtros", "Unharp Mask"}
    Private Shared ReadOnly Ajus As String() = {"Imagen", "Ajustar", "Gamma"}

    <Fact> Public Sub UnsharpMask()
        Check(Filt, Nothing, Sub(p)
                                 ' The bars count tenths: 20 gives 2 and 25 gives 2.5, as in the
                                 ' expected UnsharpMask.
                                 Slide(p, "BarUnshGauss", 20) : Slide(p, "BarUnshSharpen", 25)
                             End Sub, New F.UnsharpMask(2, 2.5, F.ChannelFlag.All, False))
    End Sub

    <Fact> Public Sub Enhance()
        Check(Filt, "Realzar", Sub(p)
                                   ' BarStDev 150 pairs with the 1.5 of the expected filter and
                                   ' BarKernel 3 with its 3; the amount 60 passes through
                                   ' unchanged.
                                   Slide(p, "BarKernel", 3) : Slide(p, "BarStDev", 150) : Slide(p, "BarStDevAmount", 60)
                                   CType(Find(p, "chkAttenuate"), CheckBox).Checked = True
                               End Sub, New F.Enhance(1.5, 3) With {.Amount = 60, .Method = F.Enhance.EnhanceAttenuate.Attenuate})
    End Sub

    <Fact> Public Sub GaussianBlur()
        Check({"Imagen", "Filtros", "Desenfoque gaussiano"}, Nothing, Sub(p) Slide(p, "BarBlurGauss", 15), New F.GaussianBlur(1.5))
    End Sub

    <Fact> Public Sub SelectiveBlur()
        Check({"Imagen", "Filtros", "Desenfoque selectivo"}, Nothing,
              Sub(p)
                  Slide(p, "BarKernel", 3) : Slide(p, "BarStDev", 750) : Slide(p, "BarStDevAmount", 80)
                  ' Only border protection changes; the other properties of the expected filter
                  ' are what the untouched panel must give.
                  CType(Find(p, "chkBorderProtection"), CheckBox).Checked = False
              End Sub,
              New F.SelectiveGaussianBlur(1.5, 3, True, True) With {.CircularWindow = False, .Amount = 80, .BorderProtection = False,
                  .BorderThreeshold = 0.5, .BorderType = 3, .BorderAmount = 50, .Lagrange = False, .ShowModel = False})
    End Sub

    <Fact> Public Sub ColorBalance()
        Check({"Imagen", "Ajustar", "Niveles RGB"}, Nothing, Sub(p)
                                                            ' With green left at 1, texts 50 and -50 must give
                                                            ' factors 3 and 0.5.
                                                            Find(p, "TRedBalance").Text = "50" : Find(p, "TBlueBalance").Text = "-50"
                                                        End Sub, New F.ColorBalance With {.RedFactor = 3, .GreenFactor = 1, .BlueFactor = 0.5})
    End Sub

    <Fact> Public Sub Gamma()
        Check(Ajus, Nothing, Sub(p) Find(p, "TGamma").Text = "2", New F.GammaCorrection(2))
        ' Moved without a mouse-up, so the panel must take the value on scroll alone and Aplicar
        ' must still use 1.5.
        Check(Ajus, Nothing, Sub(p) Slide(p, "BarGamma", 150, keys:=True), New F.GammaCorrection(1.5))
    End Sub

    <Fact> Public Sub BrightnessContrast()
        Check({"Imagen", "Ajustar", "Brillo/Contraste"}, Nothing, Sub(p)
                                                                 ' Brightness 10 gives 0.1 and contrast 25 gives 2,
                                                                 ' applied brightness first.
                                                                 Find(p, "TBrightness").Text = "10" : Find(p, "TContrast").Text = "25"
                                                             End Sub, Seq(New F.BrightnessCorrection(0.1), New F.ContrastCorrection(2)))
    End Sub

    <Fact> Public Sub DDPFromToolbar()
        Check(Nothing, Nothing, Sub(p)
                                    ' BarBlurGauss 30 and BarK 150 pair with the 3 and 1.5 of the
                                    ' expected DDP.
                                    Slide(p, "BarBlurGauss", 30) : Slide(p, "BarK", 150)
                                End Sub, New F.DDP(3, 1.5, 1, 0) With {.ColorRMask = 0, .ColorGMask = 2, .ColorBMask = 2})
    End Sub

    <Fact> Public Sub MinMax()
        Check({"Imagen", "Filtros", "Mínimo/Máximo"}, Nothing,
              Sub(p)
                  Slide(p, "BarMinMaxSize", 2) : Slide(p, "BarMinMaxPorcent", 70)
                  ' Size 2 and 70 % pair with the 2 and Factor 70 of the expected filter, and
                  ' optMaximum selects Maximum.
                  CType(Find(p, "optMaximum"), RadioButton).Checked = True
              End Sub, New F.MinMax(0, 2, F.MinMax.type.Maximum) With {.Factor = 70})
    End Sub

    <Fact> Public Sub Median()
        Check({"Imagen", "Filtros", "Mediana"}, Nothing, Sub(p)
                                                        Slide(p, "BarMedianSize", 2) : Slide(p, "BarMedianPorcent", 50)
                                                    End Sub, New F.Median(0, 2, True) With {.Factor = 50})
    End Sub

    <Fact> Public Sub Convolution()
        Dim k(4, 4) As Single
        ' i \ 5 is the row and i Mod 5 the column, so all 25 cells are 1: the mean kernel
        ' Convolute builds when opt5x5 is checked, which also raises Apply.
        For i = 0 To 24 : k(i \ 5, i Mod 5) = 1 : Next
        Dim c As New F.Convolution
        c.SetKernel(k)
        Check({"Imagen", "Filtros", "Convolucion"}, Nothing, Sub(p) CType(Find(p, "opt5x5"), RadioButton).Checked = True, c)
    End Sub

    <Fact> Public Sub Shift()
        Check(Filt, "Shift", Sub(p)
                                 ' Two cmdUSD clicks and one cmdRSR click must give ShiftUp 2 and
                                 ' ShiftRight 1.
                                 CType(Find(p, "cmdUSD"), Button).PerformClick() : CType(Find(p, "cmdUSD"), Button).PerformClick()
                                 CType(Find(p, "cmdRSR"), Button).PerformClick()
                             End Sub, New F.Shift With {.ShiftUp = 2, .ShiftRight = 1})
    End Sub

    <Fact> Public Sub ToneCurve()
        Dim sp As New Imaging.Splines
        ' Math.Abs and the If turn -128 into the point (128, 200) and every other entry v into (v,
        ' v), so the expected curve holds the click's point too.
        For Each pt In {0, 85, 170, 255, -128} : sp.Points.Add(New Imaging.ControlPoint(Math.Abs(pt), If(pt < 0, 200, pt))) : Next
        Dim v As Single() = Nothing
        ' One sample per level, copied into all three columns so each channel gets the same curve.
        sp.GetValues(v, 65536)
        Dim vals(65535, 2) As Single
        For i = 0 To 65535 : vals(i, 0) = v(i) : vals(i, 1) = v(i) : vals(i, 2) = v(i) : Next
        ' A click at (128, 55) on the curve adds the point (128, 200).
        Check({"Imagen", "Ajustar", "Curvas"}, Nothing, Sub(p)
                                                       Dim img = Find(p, "imgCurve")
                                                       Raise(img, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 128, 55, 0))
                                                       Raise(img, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 128, 55, 0))
                                                   End Sub, New F.Curve With {.Values = vals})
    End Sub

    ''' <summary>Histograma, red channel, Auto: red's range (0.25..0.75) is stretched to 0..1, blue is kept.</summary>
    <Fact> Public Sub HistogramAutoStretchRed()
        Dim main = StartMain()
        ' With width 16, i \ 3 Mod 16 is the column x: the first two values are x/15 and the third
        ' 0.25 + x/30, running from 0.25 to 0.75.
        Dim src As New RGBImage(16, 4, 3)
        For i = 0 To src.Data.Length - 1 Step 3
            src.Data(i) = (i \ 3 Mod 16) / 15.0F : src.Data(i + 1) = src.Data(i) : src.Data(i + 2) = 0.25F + src.Data(i) / 2
        Next
        Dim frm As ImgContainer = Nothing
        main.CreateImage(CType(src.Clone(), RGBImage), "a.fit", frm)
        Drive(Sub() ClickMenu(frm.Menu, "Imagen", "Ajustar", "Histograma"),
              Sub(dlg)
                  CType(Find(dlg, "optR"), RadioButton).Checked = True
                  CType(Find(dlg, "cmdAutoStretch"), Button).PerformClick()
              End Sub)
        For x = 0 To 15
            ' The first value must come back unchanged and the third stretched to 0..1: at x = 15,
            ' 0.75 must become 1, that is x/15.
            Assert.InRange(Px(frm.RGBImage, x, 0, 0), Px(src, x, 0, 0) - 0.001, Px(src, x, 0, 0) + 0.001)
            Assert.InRange(Px(frm.RGBImage, x, 0, 2), x / 15.0F - 0.01, x / 15.0F + 0.01)
        Next
        main.Close()
    End Sub

    ''' <summary>Mantener valores: Gamma, a group node, then Niveles RGB; preview and Aplicar chain them in that order.</summary>
    <Fact> Public Sub HoldChainsFiltersInOrder()
        Dim main = StartMain()
        Dim frm As ImgContainer = Nothing
        main.CreateImage(Pattern(20, 14), "a.fit", frm)
        ' RedBalance 50 gives RedFactor 3, as in ColorBalance, and gamma comes first.
        Dim expected = Seq(New F.GammaCorrection(2), New F.ColorBalance With {.RedFactor = 3, .GreenFactor = 1, .BlueFactor = 1}).Apply(Pattern(20, 14))
        Drive(Sub() ClickMenu(frm.Menu, Ajus),
              Sub(dlg)
                  Find(Panel(dlg), "TGamma").Text = "2"
                  CType(Find(dlg, "chkHold"), CheckBox).Checked = True
                  Pick(dlg, "Curvas", True) ' a group node on the way adds the pass-through filter
                  Pick(dlg, "Niveles RGB")
                  ' Panel is read again, since Pick has replaced the gamma panel.
                  Find(Panel(dlg), "TRedBalance").Text = "50"
                  Dim prv = Find(dlg, "fltPreview")
                  ' Read from a non-public field during setup, before Aplicar, so the preview
                  ' itself must already chain both filters.
                  Dim bmp = CType(prv.GetType().GetField("previewImage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(prv), Bitmap)
                  ' Compared as a Color after both images become bitmaps, so the 8-bit values must
                  ' agree exactly.
                  Assert.Equal(expected.ToBitmap().GetPixel(7, 3), bmp.GetPixel(7, 3))
              End Sub)
        AssertNear(expected, frm.RGBImage)
        main.Close()
    End Sub

    ''' <summary>A group node gives the pass-through filter: Aplicar leaves the image as it was.</summary>
    <Fact> Public Sub GroupNodeLeavesImage()
        Dim main = StartMain()
        Dim frm As ImgContainer = Nothing
        main.CreateImage(Pattern(20, 14), "a.fit", frm)
        Drive(Sub() ClickMenu(frm.Menu, Filt),
              Sub(dlg) Pick(dlg, "Desenfoque", True))
        AssertNear(Pattern(20, 14), frm.RGBImage)
        main.Close()
    End Sub

    ''' <summary>Nueva imagen: the result opens in a new window and the source stays as it was.</summary>
    <Fact> Public Sub NewImageOpensWindow()
        Dim main = StartMain()
        Dim frm As ImgContainer = Nothing
        main.CreateImage(Pattern(20, 14), "a.fit", frm)
        Drive(Sub() ClickMenu(frm.Menu, Ajus), Sub(dlg) Find(Panel(dlg), "TGamma").Text = "2", newImage:=True)
        AssertNear(Pattern(20, 14), frm.RGBImage)
        ' Single throws unless exactly one other ImgContainer exists, so a missing or extra window
        ' fails here.
        Dim made = main.MdiChildren.OfType(Of ImgContainer)().Single(Function(c) c IsNot frm)
        AssertNear(New F.GammaCorrection(2).Apply(Pattern(20, 14)), made.RGBImage)
        Assert.StartsWith("Nueva Imagen", made.Text)
        main.Close()
    End Sub
End Class
