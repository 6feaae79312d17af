Imports CCDCAT
Imports CCDCatImgLib
Imports System.Linq

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main form as the program does (without a message loop) and makes test images.
''' </summary>
Public Module Program
    Public Function StartMain() As MainForm
        ' Mono's file dialogs open in the folder they used last (kept in ~/.mono/mwf_config), which
        ' may be gone or full of images: start them in an empty one.
        Dim cfg = GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
        cfg.GetMethod("SetValue").Invoke(Nothing, {"FileDialog", "LastFolder", IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "ccdcat_dialogs")).FullName})
        Dim frm As New MainForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Image whose pixel (x, y, plane) holds ((x + 2y + 5p) mod 17) / 16.</summary>
    Public Function Pattern(w As Integer, h As Integer, Optional planes As Integer = 3) As RGBImage
        Dim img As New RGBImage(w, h, planes)
        For y = 0 To h - 1
            For x = 0 To w - 1
                For p = 0 To planes - 1
                    img.Data(img.IndexOf(x, y, p)) = ((x + 2 * y + 5 * p) Mod 17) / 16.0F
                Next
            Next
        Next
        Return img
    End Function

    Public Function Px(img As RGBImage, x As Integer, y As Integer, Optional p As Integer = 0) As Single
        Return img.Data(img.IndexOf(x, y, p))
    End Function
End Module

Public Module Menus
    ''' <summary>Clicks the enabled menu item reached through the given captions, as the user does.</summary>
    Public Sub ClickMenu(menu As Menu, ParamArray path() As String)
        Dim items = menu.MenuItems
        Dim item As MenuItem = Nothing
        For Each caption In path
            item = items.Cast(Of MenuItem)().First(Function(m) m.Text = caption AndAlso m.Enabled)
            items = item.MenuItems
        Next
        item.PerformClick()
        Application.DoEvents()
    End Sub
End Module
