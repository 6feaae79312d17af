Friend Module AstroFunctions

    Public Const C_pi As Double = 3.14159265358979
    Public Const C_2pi As Double = 6.28318530717958
    Public Const C_degs As Double = 57.29577951308232
    Public Const C_rads As Double = 0.017453292519943295

    'h entre 0 y 24
    Public Function strHora(ByVal h As Double) As String
        Dim Horas As Integer  'Número de horas
        Dim Minutos As Integer    'Número de minutos
        Dim Segundos As Double 'Número de segundos
        'Cálculos
        Horas = Fix(h)
        Minutos = Fix((h - Fix(h)) * 60)
        Segundos = Math.Round(((h - Fix(h)) * 60 - Minutos) * 60, 0, MidpointRounding.AwayFromZero)

        ' Rounding to whole seconds can reach 60 seconds, and the carry then moves into minutes and
        ' hours. Hours are not wrapped, so input just below 24 can print as 24h.
        If Segundos >= 60 Then
            Minutos += 1
            Segundos -= 60
        End If
        If Minutos >= 60 Then
            Horas += 1
            Minutos -= 60
        End If

        'Construir la cadena
        strHora = Format(Horas, "00") & "h" & Format(Minutos, "00") & "m" & Format(Segundos, "00") & "s"

    End Function

    Public Function strGrad(ByVal g As Double, Optional ByVal Secs As Boolean = False) As String
        Dim Grados As Double
        Dim Minutos As Integer
        Dim Segundos As Integer
        Dim gr As Double

        ' The sign is kept apart from the magnitude so values between -1 and 0 do not lose it.
        ' -0.5 gives "-00º30'".
        gr = Math.Abs(g)

        Grados = Fix(gr)
        Minutos = Fix((gr - Grados) * 60)
        Segundos = Math.Round(((gr - Grados) * 60 - Minutos) * 60)

        ' Seconds are rounded to whole units and carried even when Secs is False, so the minutes
        ' shown can round up.
        If Segundos = 60 Then
            Segundos = 0
            Minutos += 1
        End If
        If Minutos = 60 Then
            Minutos = 0
            Grados += 1
        End If

        Dim sig As String = ""
        If g < 0 Then sig = "-"

        If Secs Then
            strGrad = sig & Format(Math.Abs(Grados), "00") & "º" & Format(Math.Abs(Minutos), "00") & "'" & Format(Math.Abs(Segundos), "00") & "''"
        Else
            strGrad = sig & Format(Math.Abs(Grados), "00") & "º" & Format(Math.Abs(Minutos), "00") & "'"
        End If

    End Function

    Public Function Rango360(ByVal num As Double) As Double
        ' Int rounds down, so negative input also lands in 0..360, and -30 gives 330. Rango24 and
        ' Rango90 work the same way with 24 and 180.
        Rango360 = num - Int(num / 360) * 360
    End Function

    Public Function Rango24(ByVal num As Double) As Double
        Rango24 = num - Int(num / 24) * 24
    End Function

    Public Function Rango90(ByVal num As Double) As Double
        ' Reduces into 0..180, not to plus or minus 90, so 200 gives 20.
        Rango90 = num - Int(num / 180) * 180
    End Function

    Public Function Angulo(ByVal gr1 As Double, ByVal gr2 As Double) As Double
        Dim w As Double
        Dim AMENOR As Boolean = False
        Dim TEMP As Double
        Dim A As Double
        Dim B As Double

        A = gr1
        B = gr2
        If B < A Then
            AMENOR = True
            TEMP = B
            B = A
            A = TEMP
        End If

        ' The result is the separation along the shorter arc, never above 180. The sign only
        ' records whether gr2 was smaller than gr1.
        w = B - A
        If w > 180 Then w = 360 - w

        If AMENOR Then w = -w
        Angulo = w

    End Function


    'Convertir coordenadas de longitud y latitud en coordenadas A.R. y D.C.
    Public Sub CoordEclip2Ecuat(ByVal Longitud As Double, ByVal Latitud As Double, ByRef AR As Double, ByRef DC As Double, ByVal JD As Double)
        Dim T As Double
        Dim e As Double
        Dim inclinacion As Double
        Dim L As Double
        Dim B As Double
        Dim SA As Double
        Dim SC As Double
        Dim ang As Double
        Dim Longitud1 As Double
        Dim Longitud2 As Double

        'Cálculo de intervalo juliano (1 de enero de 2000) 12h (Standar J2000.0)
        T = (JD - 2451545.0#) / 36525.0#

        'Cálculo de la oblicuidad de la eclíptica
        inclinacion = 84381.448 - 46.815 * T - 0.00059 * T * T + 0.001813 * T * T * T 'Segundos de arco
        ' T is in Julian centuries from J2000.0 (JD 2451545.0). The obliquity comes out in
        ' arcseconds, so this line turns it into radians. At T = 0 it is 84381.448 arcseconds,
        ' about 23.439 degrees.
        inclinacion = inclinacion * C_rads / 3600.0#

        L = Longitud
        B = Latitud
        'Cálculo de la A.R.
        SA = Math.Atan((Math.Tan(L * C_rads) * Math.Cos(inclinacion)) - (Math.Tan(B * C_rads) * Math.Sin(inclinacion)) / Math.Cos(L * C_rads))
        If SA < 0 Then SA += C_2pi
        SA *= C_degs
        '-------------------------------------------------------------

        'si CosA < -90 entonces A> + 180
        'si Cos A > 90  entonces A> + 180

        Longitud1 = Math.Abs(Angulo(L, SA))
        If Longitud1 < -90 Then
            SA += 180
        End If
        If Longitud1 > 90 Then
            SA += 180
        End If
        If SA > 360 Then
            SA -= 360
        End If
        AR = SA

        'Cálculo de la D.C.
        SC = Math.Asin((Math.Sin(B * C_rads) * Math.Cos(inclinacion)) + (Math.Cos(B * C_rads) * Math.Sin(inclinacion) * Math.Sin(L * C_rads)))
        SC *= C_degs
        DC = SC

    End Sub


    Public Sub CoordEcuat2Eclip(ByVal AR As Double, ByVal DC As Double, ByRef Longitud As Double, ByRef Latitud As Double, ByVal JD As Double)
        Dim T As Double
        Dim e As Double
        Dim inclinacion As Double
        Dim L As Double
        Dim B As Double
        Dim AL As Double
        Dim BG As Double
        Dim ang As Double
        Dim Longitud1 As Double
        Dim Longitud2 As Double

        'Cálculo de intervalo juliano (1 de enero de 2000) 12h (Standar J2000.0)
        T = (JD - 2451545.0#) / 36525.0#

        'Cálculo de la oblicuidad de la eclíptica
        inclinacion = 84381.448 - 46.815 * T - 0.00059 * T * T + 0.001813 * T * T * T   'Segundos de arco
        ' Same obliquity as in CoordEclip2Ecuat, converted from arcseconds to radians.
        inclinacion = inclinacion * C_rads / 3600.0#

        AL = AR
        'Cálculo de la Longitud
        L = Math.Atan((Math.Tan(AL * C_rads) * Math.Cos(inclinacion)) + (Math.Tan(DC * C_rads) * Math.Sin(inclinacion)) / Math.Cos(AL * C_rads))
        If L < 0 Then L += C_2pi
        L *= C_degs
        '-------------------------------------------------------------

        'si CosA < -90 entonces A> + 180
        'si Cos A > 90  entonces A> + 180

        Longitud1 = Math.Abs(Angulo(L, AL))
        If Longitud1 < -90 Then
            L += 180
        End If
        If Longitud1 > 90 Then
            L += 180
        End If
        If L > 360 Then
            L -= 360
        End If

        'Cálculo de la Latitud
        B = Math.Asin((Math.Sin(DC * C_rads) * Math.Cos(inclinacion)) - (Math.Cos(DC * C_rads) * Math.Sin(inclinacion) * Math.Sin(AL * C_rads)))
        B *= C_degs

        Longitud = L
        Latitud = B
    End Sub

    'Convertir coordenadas esféricas a coordenadas rectas
    Public Sub CoordEsferic2Rect(ByRef X As Double, ByRef Y As Double, ByRef z As Double, ByVal AR As Double, ByVal DC As Double, ByVal r As Double)
        ' AR and DC are in degrees here, not hours. With r = 1 the result is a unit vector.
        X = r * Math.Cos(C_rads * AR) * Math.Cos(C_rads * DC)
        Y = r * Math.Sin(C_rads * AR) * Math.Cos(C_rads * DC)
        z = r * Math.Sin(C_rads * DC)
    End Sub

    'Convertir coordenadas rectas a coordenadas esféricas
    Public Sub CoordRect2Esferic(ByVal X As Double, ByVal Y As Double, ByVal z As Double, ByRef AR As Double, ByRef DC As Double, ByRef r As Double)
        r = Math.Sqrt(X * X + Y * Y + z * z)
        AR = Rango360(C_degs * atn2(Y, X))
        ' The horizontal part is never negative, so Math.Atan2 keeps DC within -90..90.
        DC = C_degs * Math.Atan2(z, Math.Sqrt(X * X + Y * Y))
    End Sub

    Public Function atn2(ByVal Y As Double, ByVal X As Double) As Double
        Dim temp As Double
        temp = Math.Atan(Y / X)
        ' Math.Atan only covers -90..90 degrees. Adding pi for negative X, and 2*pi for negative Y
        ' with positive X, maps the result into 0..2*pi. X = 0 makes Y/X infinite and gives +pi/2
        ' or -pi/2, while 0/0 gives NaN.
        If X < 0 Then temp += C_pi
        If (Y < 0) And (X > 0) Then temp += C_2pi
        atn2 = temp
    End Function

End Module
