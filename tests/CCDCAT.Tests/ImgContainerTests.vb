Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports CCDCAT
Imports CCDCatImgLib
Imports TB = CCDCAT.MainForm.ToolBarEvents

''' <summary>The image window's jobs, started as the user starts them: toolbar, menus, dialogs.</summary>
Public Class ImgContainerTests

    ''' <summary>Runs act on the first visible form of type T once a modal loop shows it.</summary>
    Private Shared Sub OnDialog(Of T As Form)(act As Action(Of T))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                If f Is Nothing Then Return
                                tm.Stop()
                                act(f)
                            End Sub
        tm.Start()
    End Sub

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Raises a protected On... event method of a control, as the mouse would.</summary>
    Private Shared Sub Raise(c As Control, name As String, e As EventArgs)
        c.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    Private Shared Function Mouse(b As MouseButtons, x As Integer, y As Integer, Optional delta As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(b, 1, x, y, delta)
    End Function

    Private Shared Function Win(main As MainForm, img As RGBImage, Optional title As String = "t.fit") As ImgContainer
        Dim frm As ImgContainer = Nothing
        main.CreateImage(img, title, frm)
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Last(main As MainForm) As ImgContainer
        Return CType(main.MdiChildren.Last(), ImgContainer)
    End Function

    Private Shared Function Tmp(name As String) As String
        Return Path.Combine(Path.GetTempPath(), name)
    End Function

    ''' <summary>Fills the file dialog's name box and presses its Open/Save button.</summary>
    Private Shared Sub PickFile(text As String)
        OnDialog(Of Form)(Sub(f)
                              Ctl(Of ComboBox)(f, "").Text = text
                          End Sub)
    End Sub

    <Fact>
    Public Sub FlipsAndRotationsFromToolbarAndMenuMoveKnownPixels()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(5, 3))
        Dim src = CType(frm.RGBImage.Clone(), RGBImage)
        Dim check = Sub(e As TB, w As Integer, h As Integer, map As Func(Of Integer, Integer, Point), menu As String())
                        main.ToolBarAction(e)
                        Dim r = frm.RGBImage
                        Assert.Equal({w, h}, {r.Width, r.Height})
                        For Each q In {New Point(0, 0), New Point(3, 1), New Point(4, 2)}
                            Dim m = map(q.X, q.Y)
                            For p = 0 To 2
                                Assert.Equal(Px(src, q.X, q.Y, p), Px(r, m.X, m.Y, p))
                            Next
                        Next
                        ClickMenu(frm.Menu, menu)
                        Assert.Equal(src.Data, frm.RGBImage.Data)
                    End Sub
        check(TB.evFlipHorizontal, 5, 3, Function(x, y) New Point(4 - x, y), {"Imagen", "Geometría", "Espejo Horizontal"})
        check(TB.evFlipVertical, 5, 3, Function(x, y) New Point(x, 2 - y), {"Imagen", "Geometría", "Espejo vertical"})
        check(TB.evRot90Rigth, 3, 5, Function(x, y) New Point(2 - y, x), {"Imagen", "Geometría", "Rotar", "90º a la izquierda"})
        check(TB.evRot90Left, 3, 5, Function(x, y) New Point(y, 4 - x), {"Imagen", "Geometría", "Rotar", "90º a la derecha"})
        check(TB.evRot180, 5, 3, Function(x, y) New Point(4 - x, 2 - y), {"Imagen", "Geometría", "Rotar", "180º"})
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
        ClickMenu(dup.Menu, "Archivo", "Cerrar")
        Assert.True(dup.IsDisposed)
        Assert.Same(frm, main.MdiChildren.Single())
        main.Close()
    End Sub

    <Fact>
    Public Sub InvertStretchAndStatisticsChangeThePixels()
        Dim main = StartMain()
        Dim src = Pattern(6, 4, 1)
        Dim frm = Win(main, CType(src.Clone(), RGBImage))
        main.ToolBarAction(TB.evInvert)
        Assert.Equal(src.Data.Select(Function(v) 1 - v), frm.RGBImage.Data)
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Invertir")
        Assert.Equal(src.Data, frm.RGBImage.Data)
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Estadisticos", "Ajustar Histograma")
        ' Values run from 0 to 11/16, stretched to 0..1.
        Assert.Equal(src.Data.Select(Function(v) v * 16 / 11), frm.RGBImage.Data, New Near())
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Estadisticos", "Sustraer Media")
        Assert.Equal(0, frm.RGBImage.Data.Average(), 5)
        Dim sorted = frm.RGBImage.Data.OrderBy(Function(v) v).ToArray()
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Estadisticos", "Sustraer Mediana")
        Assert.Contains(frm.RGBImage.Data, Function(v) v = 0)
        Assert.Equal(sorted(23) - sorted(0), frm.RGBImage.Data.Max() - frm.RGBImage.Data.Min(), 5)
        main.ToolBarAction(TB.evHistostretch)
        Assert.Equal(0, frm.RGBImage.Data.Min(), 5)
        Assert.Equal(1, frm.RGBImage.Data.Max(), 5)
        main.Close()
    End Sub

    Private Class Near
        Implements IEqualityComparer(Of Single)
        Public Overloads Function Equals(a As Single, b As Single) As Boolean Implements IEqualityComparer(Of Single).Equals
            Return Math.Abs(a - b) < 0.0001
        End Function
        Public Overloads Function GetHashCode(v As Single) As Integer Implements IEqualityComparer(Of Single).GetHashCode
            Return 0
        End Function
    End Class

    <Fact>
    Public Sub CropDragOpensTheRectangleAsANewWindow()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(8, 6))
        Dim pic = Ctl(Of PictureBox)(frm, "img")
        main.ToolBarAction(TB.evCrop)
        Raise(pic, "OnMouseDown", Mouse(MouseButtons.Left, 2, 1))
        Raise(pic, "OnMouseMove", Mouse(MouseButtons.Left, 4, 2))
        Raise(pic, "OnMouseMove", Mouse(MouseButtons.Left, 5, 3))
        Raise(pic, "OnMouseUp", Mouse(MouseButtons.Left, 5, 3))
        Dim crop = Last(main).RGBImage
        Assert.Equal({4, 3}, {crop.Width, crop.Height})
        For p = 0 To 2
            Assert.Equal(Px(frm.RGBImage, 2, 1, p), Px(crop, 0, 0, p))
            Assert.Equal(Px(frm.RGBImage, 5, 3, p), Px(crop, 3, 2, p))
        Next
        Assert.Equal("t (100%)", frm.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub ClickAndWheelZoomWithinBoundsAndCaptionShowsIt()
        Dim main = StartMain()
        Dim frm = Win(main, Pattern(40, 30))
        Dim pic = Ctl(Of PictureBox)(frm, "img")
        Raise(pic, "OnMouseUp", Mouse(MouseButtons.Right, 3, 3))
        Assert.Equal(110, frm.Zoom)
        Assert.Equal("t (110%)", frm.Text)
        Assert.Equal(New Size(44, 33), pic.Size)
        Raise(pic, "OnMouseUp", Mouse(MouseButtons.Left, 3, 3))
        Raise(pic, "OnMouseUp", Mouse(MouseButtons.Left, 3, 3))
        Assert.Equal("t (90%)", frm.Text)
        Raise(frm, "OnMouseWheel", Mouse(MouseButtons.None, 3, 3, 240))
        Assert.Equal("t (110%)", frm.Text)
        frm.Zoom = 1000
        Raise(pic, "OnMouseUp", Mouse(MouseButtons.Right, 3, 3))
        Raise(frm, "OnMouseWheel", Mouse(MouseButtons.None, 3, 3, 120))
        Assert.Equal(1000, frm.Zoom)
        frm.Zoom = 10
        Raise(pic, "OnMouseUp", Mouse(MouseButtons.Left, 3, 3))
        Raise(frm, "OnMouseWheel", Mouse(MouseButtons.None, 3, 3, -120))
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
                                    Ctl(Of ComboBox)(d, "cBinning").SelectedIndex = 1
                                    Ctl(Of ComboBox)(d, "cBinning").SelectedIndex = 0
                                    preview = pic.Image.Size
                                    Dim bar = Ctl(Of TrackBar)(d, "BarBinning")
                                    bar.Value = 2
                                    Raise(bar, "OnScroll", EventArgs.Empty)
                                    Ctl(Of Button)(d, "cmdApply").PerformClick()
                                End Sub)
        main.ToolBarAction(TB.evBinning)
        Assert.Equal(New Size(3, 2), preview)
        Dim r = frm.RGBImage
        Assert.Equal({3, 2}, {r.Width, r.Height})
        For p = 0 To 2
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
                                       Ctl(Of NumericUpDown)(d, "PorcentW").Value = 50
                                       Ctl(Of Button)(d, "cmdApply").PerformClick()
                                   End Sub)
        main.ToolBarAction(TB.evResize)
        Dim r = frm.RGBImage
        Assert.Equal({20, 10}, {r.Width, r.Height})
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
                                                        Ctl(Of Button)(d, "cmdApply").PerformClick()
                                                    End Sub)
                         ClickMenu(frm.Menu, "Imagen", "Geometría", "Rotar", "Personalizado")
                     End Sub
        rotate(90, True, False)
        Assert.Equal({3, 9}, {frm.RGBImage.Width, frm.RGBImage.Height})
        Assert.Equal(Px(src, 0, 0, 2), Px(frm.RGBImage, 2, 0, 2))
        rotate(90, False, False)
        Assert.Equal(src.Data, frm.RGBImage.Data)
        rotate(45, True, True)
        Assert.Equal({9, 3}, {frm.RGBImage.Width, frm.RGBImage.Height})
        Assert.Equal({0, 128 / 255.0F, 1}, {Px(frm.RGBImage, 0, 0, 0), Px(frm.RGBImage, 0, 0, 1), Px(frm.RGBImage, 0, 0, 2)})
        main.Close()
    End Sub

    <Fact>
    Public Sub DDPButtonOpensTheFilterDialogOnDDP()
        Dim main = StartMain()
        Win(main, Pattern(20, 20))
        Dim shown As Control = Nothing
        OnDialog(Of Filtros)(Sub(d)
                                 shown = Ctl(Of Panel)(d, "pnContainer").Controls(0)
                                 d.Close()
                             End Sub)
        main.ToolBarAction(TB.evDDP)
        Assert.IsType(Of Global.CCDCAT.CCDCat.Filters.DDP)(shown)
        main.Close()
    End Sub
End Class
