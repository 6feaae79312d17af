Imports CCDCAT
Imports CCDCatImgLib
Imports W = CCDCAT.Tests.ImgContainerTests

''' <summary>Tamaño and Niveles RGB, driven from the program's windows.</summary>
Public Class ResizeAndColorBalanceTests
    ''' <summary>
    ''' Tamaño on a 1000x800 image, which opens at 70%, scales the image's own size; the Niveles RGB
    ''' boxes take a lone sign, letters and an empty box on the way to a negative value.
    ''' </summary>
    <Fact>
    Public Sub ResizeScalesTheImageAndColorBalanceTakesAnyText()
        Dim main = StartMain()
        Dim frm = W.Win(main, Pattern(1000, 800))
        Assert.Equal("t (70%)", frm.Text)
        W.OnDialog(Of Global.CCDCAT.Resize)(Sub(d)
                W.Ctl(Of NumericUpDown)(d, "PorcentW").Value = 50
                W.Press(d, "cmdApply")
            End Sub)
        ClickMenu(frm.Menu, "Imagen", "Geometría", "Tamaño")
        Assert.Equal({500, 400}, {frm.RGBImage.Width, frm.RGBImage.Height})
        Dim want = New Filters.ColorBalance With {.RedFactor = 0.5, .GreenFactor = 0.5, .BlueFactor = 0.5}.Apply(frm.RGBImage)
        FiltrosTests.Drive(Sub() ClickMenu(frm.Menu, "Imagen", "Ajustar", "Niveles RGB"), Sub(d)
                For Each box In {"TRedBalance", "TGreenBalance", "TBlueBalance"}
                    For Each s In {"-", "abc", "", "-50"}
                        W.Ctl(Of Control)(d, box).Text = s
                    Next
                Next
            End Sub)
        Assert.Equal(want.Data, frm.RGBImage.Data)
        main.Close()
    End Sub
End Class
