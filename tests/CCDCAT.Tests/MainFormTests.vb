Imports System.IO
Imports CCDCAT
Imports CCDCatImgLib
Imports System.Linq

''' <summary>
''' Each test starts its own MainForm through StartMain and closes it at the end.
''' </summary>
Public Class MainFormTests
    <Fact>
    Public Sub MainFormStartsAndOpensAnImageFile()
        Dim main = StartMain()
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is Toolbar AndAlso f.Visible)
        ' A 4x2 bitmap with one orange pixel at (1, 0) is saved to the temp folder, so
        ' RGBImage.FromFile reads back a known value.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "m42.bmp")
        Using bmp As New Bitmap(4, 2)
            bmp.SetPixel(1, 0, Color.FromArgb(255, 128, 0))
            bmp.Save(path, System.Drawing.Imaging.ImageFormat.Bmp)
        End Using
        ' The same steps as MainForm.OpenFile for each picked file.
        Dim frmImg As ImgContainer = Nothing
        ' CreateImage fills frmImg through its last argument with the new MDI child window.
        main.CreateImage(New RGBImage().FromFile(path), path, frmImg)
        Assert.Same(frmImg, main.MdiChildren.Single())
        Assert.Equal("m42 (100%)", frmImg.Text)
        ' Elements 3 to 5 are expected to hold pixel (1, 0) scaled by 1/255 with blue first: 0,
        ' 128/255, 1.
        Assert.Equal(New Single() {0, 128 / 255.0F, 1}, frmImg.RGBImage.Data.Skip(3).Take(3).ToArray())
        main.Close()
    End Sub

    <Fact>
    Public Sub MosaicCommandsPlaceImageWindows()
        Dim main = StartMain()
        Dim a As ImgContainer = Nothing, b As ImgContainer = Nothing
        main.CreateImage(Pattern(40, 30), "a.fit", a)
        main.CreateImage(Pattern(40, 30), "b.fit", b)
        Dim cs = main.ClientSize
        ClickMenu(main.Menu, "Ventana", "Mosaico Vertical")
        ' Vertical tiling gives each window half of the client width less 5, rounded by CInt; an
        ' 805-wide client gives 400, and b starts at x = 400.
        Assert.Equal(New Rectangle(0, 0, CInt((cs.Width - 5) / 2), cs.Height - 5), a.Bounds)
        Assert.Equal(New Point(CInt((cs.Width - 5) / 2), 0), b.Location)
        ClickMenu(main.Menu, "Ventana", "Mosaico Horizontal")
        ' Horizontal tiling stacks the two windows and halves the height instead.
        Assert.Equal(New Rectangle(0, 0, cs.Width - 5, CInt((cs.Height - 5) / 2)), a.Bounds)
        Assert.Equal(New Point(0, CInt((cs.Height - 5) / 2)), b.Location)
        main.Close()
    End Sub
End Class
