' Shared helpers for the rest of the program: one module-wide AstrometryProcces instance,
' splitting of file paths on either slash, the square that bounds a circle, and formatting of
' decimal hours and degrees as zero-padded sexagesimal text. The formatters split the value into
' whole units, minutes and seconds by truncation, then carry an overflowing rounded second into
' minutes and minutes into the larger unit.
Imports CCDCatImgLib.Astrometry

Module General

    Public AstroUtils As New AstrometryProcces

    Public Sub InitData()
    End Sub
    Public Function FindCircleRect(ByVal x As Single, ByVal y As Single, ByVal Rad As Single) As RectangleF
        ' Square enclosing a circle centred on (x, y); for x=10, y=5, Rad=3 the result is (7, 2,
        ' 6, 6).
        Return New RectangleF(x - Rad, y - Rad, Rad * 2, Rad * 2)
    End Function
    Public Function ExtractName(ByVal strPath As String) As String

        ' LastIndexOfAny gives -1 when there is no separator, so the +1 makes the whole string
        ' come back; "C:\img\a.fit" gives "a.fit".
        ExtractName = strPath.Substring(strPath.LastIndexOfAny("\/".ToCharArray()) + 1)

    End Function
    Public Function ExtractPath(ByVal strPath As String) As String
        ' The trailing separator is kept, so "C:\img\a.fit" gives "C:\img\" and "/img/a.fit" gives
        ' "/img/". With no separator the result is empty.
        ExtractPath = strPath.Substring(0, strPath.LastIndexOfAny("\/".ToCharArray()) + 1)
    End Function

#Region "FORMATEO DE CORDENADAS"
    '------------------------------------------------------------------
    ' Cadena de cordenadas en formato sexadecimal
    '------------------------------------------------------------------
    Public Function strHora(ByVal h As Double) As String
        Dim hor As Integer
        Dim min As Integer
        Dim sec As Double

        hor = Fix(h)
        min = Fix((h - Fix(h)) * 60)
        ' Seconds are rounded half away from zero, so they can reach 60; h=1.9999 gives hor=1,
        ' min=59 and sec=60.
        sec = Math.Round(((((h - Fix(h)) * 60) - min) * 60), 0, MidpointRounding.AwayFromZero)
        ' The carry chain turns that 1h59m60s into 02h00m00s.
        If sec >= 60 Then
            min = min + 1
            sec = sec - 60
        End If
        If min >= 60 Then
            hor = hor + 1
            min = min - 60
        End If
        Return Format(hor, "00") & "h" & Format(min, "00") & "m" & Format(sec, "00") & "s"
    End Function
    '------------------------------------------------------------------
    ' Cadena de Grados Sexadecimales
    '------------------------------------------------------------------
    Public Function strGrad(ByVal g As Double, Optional ByVal Secs As Boolean = False) As String
        Dim Deg As Double
        Dim Min As Integer
        Dim Sec As Integer
        Dim Gs As Double
        Dim sign As String
        Gs = Math.Abs(g)

        Deg = Fix(Gs)
        Min = Fix((Gs - Deg) * 60)
        ' Math.Round without a mode rounds halves to even, unlike strHora.
        Sec = Math.Round(((((Gs - Deg) * 60) - Min) * 60))
        If Sec = 60 Then
            Sec = 0
            Min = Min + 1
        End If
        If Min = 60 Then
            Min = 0
            Deg = Deg + 1
        End If
        ' The parts are built from the absolute value, so -0.5 gives "-00º30'" and the sign is not
        ' lost when Deg is zero.
        If g < 0 Then
            sign = "-"
        Else
            sign = ""
        End If
        ' Without Secs the seconds are dropped, not rounded into the minutes, except through the
        ' carry at 60.
        If Secs Then
            Return sign & Format(Math.Abs(Deg), "00") & "º" & Format(Math.Abs(Min), "00") & "'" & Format(Math.Abs(Sec), "00") & "''"
        Else
            Return sign & Format(Math.Abs(Deg), "00") & "º" & Format(Math.Abs(Min), "00") & "'"
        End If
    End Function

#End Region

End Module
