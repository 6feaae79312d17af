Imports System.Linq
Imports CCDCAT
Imports CCDCatImgLib

''' <summary>Faults the first commit's comments told of, seen from the program's windows.</summary>
Public Class CommentFaultTests
    ''' <summary>Runs act on the first visible T from inside its modal loop; what it throws is kept in err.</summary>
    Private Shared Sub OnDialog(Of T As Form)(act As Action(Of T), Optional err As Exception() = Nothing)
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                If f Is Nothing Then Return
                tm.Stop()
                Try
                    act(f)
                Catch ex As Exception
                    err(0) = ex
                End Try
                CType(Ctl(f, "cmdApply"), Button).PerformClick()
            End Sub
        tm.Start()
    End Sub

    Private Shared Function Ctl(f As Control, name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Tamaño on a 1000x800 image, which opens at 70%, scales the image's own size; the Niveles RGB
    ''' boxes take a lone sign, letters and an empty box on the way to a negative value.
    ''' </summary>
    <Fact>
    Public Sub ResizeScalesTheImageAndColorBalanceTakesAnyText()
        Dim main = StartMain()
        Dim frm As ImgContainer = Nothing
        main.CreateImage(Pattern(1000, 800), "t.fit", frm)
        Assert.Equal("t (70%)", frm.Text)
        OnDialog(Of Global.CCDCAT.Resize)(Sub(d) CType(Ctl(d, "PorcentW"), NumericUpDown).Value = 50)
        ClickMenu(frm.Menu, "Imagen", "Geometría", "Tamaño")
        Assert.Equal({500, 400}, {frm.RGBImage.Width, frm.RGBImage.Height})
        Dim want = New Filters.ColorBalance With {.RedFactor = 0.5, .GreenFactor = 0.5, .BlueFactor = 0.5}.Apply(frm.RGBImage)
        Dim err(0) As Exception
        OnDialog(Of Filtros)(Sub(d)
                For Each box In {"TRedBalance", "TGreenBalance", "TBlueBalance"}
                    For Each s In {"-", "abc", "", "-50"}
                        Ctl(d, box).Text = s
                    Next
                Next
            End Sub, err)
        ClickMenu(frm.Menu, "Imagen", "Ajustar", "Niveles RGB")
        Assert.Null(err(0))
        Assert.Equal(want.Data, frm.RGBImage.Data)
        main.Close()
    End Sub
End Class
