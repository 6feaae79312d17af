Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports CCDCAT
Imports CCDCatImgLib

''' <summary>
''' Archivo > Calibrar (FRRegistration) on small synthetic star fields. The form's file dialog is
''' Mono's managed OpenFileDialog: a timer types the quoted paths into its file name box and clicks
''' its Open button; the same timer answers the form's message boxes.
''' </summary>
Public Class RegistrationTests
    Implements IDisposable

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "ccdreg" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Tmr As New Timer With {.Interval = 30}
    Private Main As MainForm, Reg As FRRegistration, Pending As String()
    Shared ReadOnly Stars As PointF() = {New PointF(40, 44), New PointF(86, 38), New PointF(60, 84), New PointF(92, 90)}

    Public Sub New()
        Directory.CreateDirectory(Dir)
        AddHandler Tmr.Tick, AddressOf Answer
        Tmr.Start()
        Main = StartMain()
        ClickMenu(Main.Menu, "Archivo", "Calibrar")
        Reg = Application.OpenForms.OfType(Of FRRegistration)().Single()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tmr.Stop()
        Reg.Close()
        Main.Close()
        Directory.Delete(Dir, True)
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            f.Close()
        Next
        If Pending Is Nothing Then Return
        Dim dlg = M(Of OpenFileDialog)(Reg, "OpenFileDialog1")
        Dim box = M(Of ComboBox)(dlg, "fileNameComboBox")
        If box Is Nothing OrElse Not box.Visible Then Return
        box.Text = String.Join(" ", Pending.Select(Function(p) """" & p & """"))
        Pending = Nothing
        M(Of Button)(dlg, "openSaveButton").PerformClick()
    End Sub

    ''' <summary>A member of a form or component by name (the designer's controls are Friend).</summary>
    Private Shared Function M(Of T)(o As Object, name As String) As T
        Dim ty = o.GetType()
        Const B = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly
        While ty IsNot Nothing
            Dim p = ty.GetProperty(name, B)
            If p IsNot Nothing Then Return CType(p.GetValue(o), T)
            Dim f = ty.GetField(name, B)
            If f IsNot Nothing Then Return CType(f.GetValue(o), T)
            ty = ty.BaseType
        End While
        Return Nothing
    End Function

    ''' <summary>Picks files through the list's add button, as the user does.</summary>
    Private Sub AddFiles(button As String, ParamArray files() As String)
        Pending = files
        ' The dialog opens on the folder of its FileName, here an empty one: Mono's file view makes
        ' thumbnails of the images of the folder it shows on a thread that can deadlock with Open.
        M(Of OpenFileDialog)(Reg, "OpenFileDialog1").FileName = Path.Combine(Directory.CreateDirectory(Path.Combine(Dir, "pick")).FullName, "x")
        M(Of Button)(Reg, button).PerformClick()
        Application.DoEvents()
    End Sub

    Private ReadOnly Property Viewer As ImgContainer
        Get
            Return M(Of ImgContainer)(Reg, "m_ImageFrm")
        End Get
    End Property

    ''' <summary>A left click on the viewer's picture at image pixel (x, y), zoom 100%.</summary>
    Private Sub ClickViewer(x As Single, y As Single)
        Raise(M(Of PictureBox)(Viewer, "img"), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, CInt(x), CInt(y), 0))
    End Sub

    Private Shared Sub Raise(c As Control, method As String, e As EventArgs)
        c.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    Private Sub Calibrate(x As Single, y As Single)
        M(Of Button)(Reg, "cmdCalibrate").PerformClick()
        Application.DoEvents()
        ClickViewer(x, y)
    End Sub

    ''' <summary>
    ''' Saves a 128x128 grey frame: background 0.1 with noise, Gaussian stars of peak 0.8 at Stars
    ''' turned by deg about the centre and moved by (dx, dy); hot pixels as given; cal(x, y, v) makes
    ''' the value written. A .fit name gives a float FITS (BITPIX -32, rows bottom up).
    ''' </summary>
    Private Function Frame(name As String, dx As Single, dy As Single, Optional deg As Double = 0, Optional seed As Integer = 1, Optional hot As Point() = Nothing, Optional cal As Func(Of Integer, Integer, Double, Double) = Nothing) As String
        Dim img As New RGBImage(128, 128, 3), rnd As New Random(seed)
        Dim pos = Stars.Select(Function(s) Moved(s, dx, dy, deg)).ToArray()
        For y = 0 To 127
            For x = 0 To 127
                Dim v = 0.1 + (rnd.NextDouble() - 0.5) * 0.02
                For Each s In pos
                    v += 0.8 * Math.Exp(-((x - s.X) ^ 2 + (y - s.Y) ^ 2) / 8.0)
                Next
                If hot IsNot Nothing AndAlso hot.Contains(New Point(x, y)) Then v = 1
                If cal IsNot Nothing Then v = cal(x, y, v)
                For p = 0 To 2
                    img.Data(img.IndexOf(x, y, p)) = CSng(v)
                Next
            Next
        Next
        Dim file = Path.Combine(Dir, name)
        If name.EndsWith(".fit") Then
            Dim head = String.Concat({"SIMPLE", "BITPIX", "NAXIS", "NAXIS1", "NAXIS2"}.Zip({"T", "-32", "2", "128", "128"}, Function(k, v) String.Format("{0,-8}= {1,20}", k, v).PadRight(80))) & "END".PadRight(80)
            Dim data = Enumerable.Range(0, 128 * 128).SelectMany(Function(i) BitConverter.GetBytes(Px(img, i Mod 128, 127 - i \ 128)).Reverse())
            IO.File.WriteAllBytes(file, Text.Encoding.ASCII.GetBytes(head.PadRight(2880)).Concat(data).ToArray())
        Else
            img.Save(file, FreeImageAPI.FIF.FIF_TIFF, 0)
        End If
        Return file
    End Function

    Private Shared Function Moved(s As PointF, dx As Single, dy As Single, deg As Double) As PointF
        Dim a = deg * Math.PI / 180
        Return New PointF(CSng(64 + Math.Cos(a) * (s.X - 64) - Math.Sin(a) * (s.Y - 64) + dx),
                          CSng(64 + Math.Sin(a) * (s.X - 64) + Math.Cos(a) * (s.Y - 64) + dy))
    End Function

    ''' <summary>Correlation (the default) of shifted frames, sigma clipping on (the default).</summary>
    <Fact>
    Public Sub CorrelationStackPutsEveryFramesStarsOnTheReference()
        AddFiles("cmdAddImages", Frame("a.tif", 0, 0), Frame("b.tif", 5, -3, seed:=2), Frame("c.tif", -4, 6, seed:=3))
        Assert.Equal(3, M(Of ListView)(Reg, "lstImage").Items.Count)
        Assert.Equal("a.tif", Viewer.Text)
        Calibrate(64, 64)
        Dim st = Viewer.RGBImage
        Assert.Equal("Imagen promedio", Viewer.Text)
        For Each s In Stars
            Assert.InRange(Px(st, CInt(s.X), CInt(s.Y)), 0.85F, 0.95F)
        Next
        ' No ghost where the shifted frames had their stars.
        Assert.InRange(Px(st, 45, 41), 0.0F, 0.2F)
    End Sub

    ''' <summary>
    ''' A hot pixel in one of 4 frames: 2.5 sigma keeps it (its deviation is sqrt(3) sigma); TSigmaCutOff
    ''' 1.5 clips it again from the saved OUT{n}.TIF frames, to the mean; the frames bar gives the plain mean.
    ''' </summary>
    <Fact>
    Public Sub SigmaClippingRemovesAHotPixelOfOneFrame()
        AddFiles("cmdAddImages", Frame("a.tif", 0, 0, hot:={New Point(20, 100)}), Frame("b.tif", 3, 2, seed:=2),
                 Frame("c.tif", -2, 4, seed:=3), Frame("d.tif", 1, -5, seed:=4))
        Calibrate(64, 64)
        Dim mean = 0.1F + 0.9F / 4
        Assert.InRange(Px(Viewer.RGBImage, 20, 100), mean - 0.01F, mean + 0.01F)
        Assert.True(File.Exists(Path.Combine(Dir, "out", "OUT3.TIF")))
        M(Of NumericUpDown)(Reg, "TSigmaCutOff").Value = 1.5D
        Application.DoEvents()
        Assert.Equal("Imagen promedio", Viewer.Text)
        Assert.InRange(Px(Viewer.RGBImage, 20, 100), 0.1F + 0.9F / 16 - 0.01F, 0.1F + 0.9F / 16 + 0.01F)
        Assert.InRange(Px(Viewer.RGBImage, 86, 38), 0.85F, 0.95F)
        Raise(M(Of TrackBar)(Reg, "BarStack"), "OnScroll", EventArgs.Empty)
        Assert.InRange(Px(Viewer.RGBImage, 20, 100), mean - 0.01F, mean + 0.01F)
        Assert.False(M(Of CheckBox)(Reg, "chkSigmaReject").Checked)
    End Sub

    ''' <summary>
    ''' Manual two stars: the first star of each frame, then the second one, clicked in turn on a
    ''' reference and a frame turned by 8 degrees and moved; the first star is right of the second.
    ''' </summary>
    <Fact>
    Public Sub ManualTwoStarAlignmentPutsARotatedFrameOnTheReference()
        AddFiles("cmdAddImages", Frame("a.tif", 0, 0), Frame("b.tif", 3, -2, 8, seed:=2))
        M(Of ComboBox)(Reg, "slcMethod").SelectedIndex = 1
        Calibrate(Stars(1).X, Stars(1).Y)
        Assert.Equal("b.tif", Viewer.Text)
        Dim p = Moved(Stars(1), 3, -2, 8)
        ClickViewer(p.X, p.Y)
        Assert.Equal("a.tif", Viewer.Text)
        ClickViewer(Stars(2).X, Stars(2).Y)
        p = Moved(Stars(2), 3, -2, 8)
        ClickViewer(p.X, p.Y)
        Assert.Equal("Imagen promedio", Viewer.Text)
        For Each s In Stars
            Assert.InRange(Px(Viewer.RGBImage, CInt(s.X), CInt(s.Y)), 0.75F, 0.95F)
        Next
    End Sub

    ''' <summary>
    ''' Automatic two stars: one click on each reference star of the base frame; the other frame's
    ''' stars are found through the correlation shift and ordered left to right. Double size puts
    ''' the frames in the middle of a canvas twice as wide and high. A click on a trail of the base,
    ''' too long for a star, is ignored; c, whose second star is smeared into a trail, is left out of
    ''' the stack and of the sigma clipping. A 64-pixel correlation window keeps the base's trail out.
    ''' </summary>
    <Fact>
    Public Sub AutomaticTwoStarAlignmentPutsARotatedFrameOnTheReferenceOfADoubleSizeCanvas()
        Dim trail = Function(x As Integer, y As Integer, x0 As Integer, x1 As Integer, y0 As Single) If(x < x0 OrElse x > x1, 0, 0.8 * Math.Exp(-(y - y0) ^ 2 / 8.0))
        AddFiles("cmdAddImages", Frame("a.tif", 0, 0, cal:=Function(x, y, v) v + trail(x, y, 0, 40, 112)), Frame("b.tif", -2, 3, -6, seed:=2),
                 Frame("c.tif", 0, 0, seed:=3, cal:=Function(x, y, v) v + trail(x, y, 28, 52, Stars(0).Y) -
                                                         0.8 * Math.Exp(-((x - Stars(0).X) ^ 2 + (y - Stars(0).Y) ^ 2) / 8.0)))
        M(Of ComboBox)(Reg, "slcMethod").SelectedIndex = 0
        M(Of CheckBox)(Reg, "optDoubleSize").Checked = True
        M(Of RadioButton)(Reg, "chkFFT64").Checked = True
        Calibrate(20, 112)
        Assert.Equal("a.tif", Viewer.Text)
        ClickViewer(Stars(3).X, Stars(3).Y)
        Assert.Equal("a.tif", Viewer.Text)
        ClickViewer(Stars(0).X, Stars(0).Y)
        Assert.Equal("Imagen promedio", Viewer.Text)
        Assert.Equal(256, Viewer.RGBImage.Width)
        For Each s In Stars
            Assert.InRange(Px(Viewer.RGBImage, CInt(s.X) + 64, CInt(s.Y) + 64), 0.75F, 0.95F)
        Next
    End Sub
    ''' <summary>
    ''' Float FITS frames in K counts a unit: lights = (scene * F + D) K with a dark D K (no exposure
    ''' times), a flat (0.8 F + 0.5) K and its dark-flat 0.5 K: the stack of the calibrated lights is
    ''' the scene times the mean of F, in counts.
    ''' </summary>
    <Fact>
    Public Sub DarkIsSubtractedAndNormalisedFlatLessDarkFlatDivided()
        Const K = 1000.0F
        Dim F = Function(y As Double) 1 - 0.005 * y, D = Function(x As Integer) 0.02 + 0.001 * x
        Dim light = Function(x As Integer, y As Integer, v As Double) (v * F(y) + D(x)) * K
        AddFiles("cmdAddImages", Frame("a.fit", 0, 0, cal:=light), Frame("b.fit", 0, 0, seed:=2, cal:=light))
        Dim tabs = M(Of TabControl)(Reg, "Pestañas")
        tabs.SelectedTab = M(Of TabPage)(Reg, "tabDark")
        AddFiles("cmdDark", Frame("dark.fit", 0, 0, cal:=Function(x, y, v) D(x) * K))
        tabs.SelectedTab = M(Of TabPage)(Reg, "tabDarkFlat")
        AddFiles("cmdAddDarkFlat", Frame("darkflat.fit", 0, 0, cal:=Function(x, y, v) 0.5 * K))
        tabs.SelectedTab = M(Of TabPage)(Reg, "tabFlat")
        AddFiles("cmdFlat", Frame("flat.fit", 0, 0, cal:=Function(x, y, v) (0.8 * F(y) + 0.5) * K))
        Assert.Equal("Master Flat", Viewer.Text)
        tabs.SelectedTab = M(Of TabPage)(Reg, "tabImages")
        Calibrate(64, 64)
        Dim meanF = CSng(F(63.5))
        For Each s In Stars
            Assert.InRange(Px(Viewer.RGBImage, CInt(s.X), CInt(s.Y)), (0.9F * meanF - 0.02F) * K, (0.9F * meanF + 0.02F) * K)
        Next
        For Each p In {New Point(120, 10), New Point(10, 120)}
            Assert.InRange(Px(Viewer.RGBImage, p.X, p.Y), (0.1F * meanF - 0.01F) * K, (0.1F * meanF + 0.01F) * K)
        Next
    End Sub

    ''' <summary>A dark taken off the list is no longer subtracted from the next stack.</summary>
    <Fact>
    Public Sub RemovedDarkIsNoLongerSubtracted()
        AddFiles("cmdAddImages", Frame("a.tif", 0, 0, cal:=Function(x, y, v) v + 0.15), Frame("b.tif", 0, 0, seed:=2, cal:=Function(x, y, v) v + 0.15))
        M(Of TabControl)(Reg, "Pestañas").SelectedTab = M(Of TabPage)(Reg, "tabDark")
        AddFiles("cmdDark", Frame("dark.tif", 0, 0, cal:=Function(x, y, v) 0.15))
        Calibrate(64, 64)
        Assert.InRange(Px(Viewer.RGBImage, 120, 10), 0.09F, 0.11F)
        M(Of ListView)(Reg, "lstDark").Items(0).Selected = True
        M(Of Button)(Reg, "cmdDelDark").PerformClick()
        Calibrate(64, 64)
        Assert.InRange(Px(Viewer.RGBImage, 120, 10), 0.24F, 0.26F)
    End Sub
End Class
