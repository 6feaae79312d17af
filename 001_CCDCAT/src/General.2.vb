''' <summary>
''' Holds a shared astrometry processor plus helpers for circle bounds and backslash path splitting.
''' </summary>
Module General
    Public AstroUtils As New Astrometry.AstrometryProcces
    Public Sub InitData()
    End Sub
    Public Function FindCircleRect(ByVal x As Single, ByVal y As Single, ByVal Rad As Single) As System.Drawing.RectangleF
        Return New System.Drawing.RectangleF(x - Rad, y - Rad, Rad * 2, Rad * 2)
    End Function
    Public Function ExtractName(ByVal strPath As String) As String
        ' With no backslash, index -1 plus 1 yields the whole string; ExtractPath then returns
        ' empty.
        Return strPath.Substring(strPath.LastIndexOf("\") + 1)
    End Function
    Public Function ExtractPath(ByVal strPath As String) As String
        Return strPath.Substring(0, strPath.LastIndexOf("\") + 1)
    End Function
End Module
