' Converts a position on an image into sky coordinates by fitting reference stars whose plate
' positions (LocalX, LocalY) and catalog coordinates (AR, DC) are held in KnownStarsData. One
' CalcMat overload solves AR and DC as exact linear functions of x and y through the first three
' rows only. The other projects every reference star onto the tangent plane around a given centre,
' fits a least-squares linear correction over all rows, and projects the point back. Both return
' the result through ByRef arguments and put a formatted text in Message. FoundStars is only given
' its columns here; the shown methods do not read it.
Imports CCDCAT.AstroFunctions

Public Class VbAstrometryData
    ''' <summary>
    ''' These two texts are returned through Message only by the three-star CalcMat; the other
    ''' overload always returns True.
    ''' </summary>
    Private Const MSG_NOTENOUGHTSTARS As String = "El algoritmo de astrometría necesita tres estrellas."
    Private Const MSG_CERODETERMINANT As String = "El deteminante de la matrz de cáculo es cero."

    Private _FoundStars As DataTable
    Public Property FoundStars() As DataTable
        Get
            Return _FoundStars
        End Get
        Set(ByVal value As DataTable)
            _FoundStars = value
        End Set
    End Property
    ''' <summary>
    ''' A table assigned through this setter replaces the one built in New, so it must still carry
    ''' the LocalX, LocalY, AR and DC columns that CalcMat reads by name.
    ''' </summary>
    Private _KnownStarsData As DataTable
    Public Property KnownStarsData() As DataTable
        Get
            Return _KnownStarsData
        End Get
        Set(ByVal value As DataTable)
            _KnownStarsData = value
        End Set
    End Property

    Public Sub New()
        _KnownStarsData = New DataTable
        _KnownStarsData.Columns.Add(New DataColumn("StarName", System.Type.GetType("System.String")))
        _KnownStarsData.Columns.Add(New DataColumn("Constallation", System.Type.GetType("System.String")))
        _KnownStarsData.Columns.Add(New DataColumn("KeyStar", System.Type.GetType("System.String")))
        _KnownStarsData.Columns.Add(New DataColumn("AR", System.Type.GetType("System.Double")))
        _KnownStarsData.Columns.Add(New DataColumn("DC", System.Type.GetType("System.Double")))
        _KnownStarsData.Columns.Add(New DataColumn("LocalX", System.Type.GetType("System.Double")))
        _KnownStarsData.Columns.Add(New DataColumn("LocalY", System.Type.GetType("System.Double")))

        _FoundStars = New DataTable
        _FoundStars.Columns.Add(New DataColumn("xyID", System.Type.GetType("System.String")))
        _FoundStars.Columns.Add(New DataColumn("LocalX", System.Type.GetType("System.Double")))
        _FoundStars.Columns.Add(New DataColumn("LocalY", System.Type.GetType("System.Double")))
        _FoundStars.Columns.Add(New DataColumn("pULX", System.Type.GetType("System.Int32")))
        _FoundStars.Columns.Add(New DataColumn("pULY", System.Type.GetType("System.Int32")))
        _FoundStars.Columns.Add(New DataColumn("pBRX", System.Type.GetType("System.Int32")))
        _FoundStars.Columns.Add(New DataColumn("pBRY", System.Type.GetType("System.Int32")))
        _FoundStars.Columns.Add(New DataColumn("Assigned", System.Type.GetType("System.Boolean")))
        _FoundStars.Columns.Add(New DataColumn("AR", System.Type.GetType("System.Double")))
        _FoundStars.Columns.Add(New DataColumn("DC", System.Type.GetType("System.Double")))
        _FoundStars.Columns.Add(New DataColumn("Radious", System.Type.GetType("System.Double")))
    End Sub

    ''' <summary>
    ''' Each result is a plane a*x + b*y + c that passes exactly through the first three known
    ''' stars; any further rows are ignored.
    ''' </summary>
    Public Function CalcMat(ByVal x As Double, ByVal y As Double, ByRef AR As Double, ByRef DC As Double, ByRef Message As String) As Boolean
        If _KnownStarsData.Rows.Count < 3 Then
            Message = MSG_NOTENOUGHTSTARS
            Return False
        End If

        Dim Ecuacion As LinealEquation
        ' Row i is (LocalX, LocalY, 1), so solving against the three catalog values gives the x
        ' coefficient, the y coefficient and the constant term.
        Dim Mat As New Matrix3D(CDbl(_KnownStarsData.Rows(0)("LocalX")), CDbl(_KnownStarsData.Rows(0)("LocalY")), 1, _
                                CDbl(_KnownStarsData.Rows(1)("LocalX")), CDbl(_KnownStarsData.Rows(1)("LocalY")), 1, _
                                CDbl(_KnownStarsData.Rows(2)("LocalX")), CDbl(_KnownStarsData.Rows(2)("LocalY")), 1)

        ' Only an exact zero is caught, which happens when the three plate positions lie on one
        ' line.
        If Mat.Determinant() = 0 Then
            Message = MSG_CERODETERMINANT
            Return False
        End If

        Dim SolAR, SolDC As Point3D
        Dim Valores As New Point3D(CDbl(_KnownStarsData.Rows(0)("AR")), CDbl(_KnownStarsData.Rows(1)("AR")), CDbl(_KnownStarsData.Rows(2)("AR")))

        Ecuacion = New LinealEquation
        Ecuacion.M = Mat
        Ecuacion.Values = Valores
        SolAR = Ecuacion.Solution()

        ' Asign overwrites the same Point3D with the DC values, and the equation keeps the same
        ' matrix, so only the right-hand side changes for the second solve.
        Valores.Asign(New Point3D(CDbl(_KnownStarsData.Rows(0)("DC")), CDbl(_KnownStarsData.Rows(1)("DC")), CDbl(_KnownStarsData.Rows(2)("DC"))))
        Ecuacion.Values = Valores
        SolDC = Ecuacion.Solution()

        ' The X, Y and Z parts of each solution are used as the x coefficient, the y coefficient
        ' and the constant.
        AR = SolAR.X * x + SolAR.Y * y + SolAR.Z
        DC = SolDC.X * x + SolDC.Y * y + SolDC.Z

        AR = Rango24(AR)
        AR = Rango90(AR)

        Message = "A.R.:" & strHora(AR) & " DC:" & strGrad(DC, False)
        Return True
    End Function

    ''' <summary>
    ''' AR is read as hours and DC as degrees, both for the centre and for the KnownStarsData rows.
    ''' </summary>
    Public Function CalcMat(ByVal CenterRA As Double, ByVal CenterDC As Double, ByVal x As Double, ByVal y As Double, ByRef AR As Double, ByRef DC As Double, ByRef Message As String) As Boolean
        ' Hours go to radians via 15 degrees per hour: CenterRA = 2 gives 30 degrees, about 0.5236
        ' rad.
        Dim A0 As Double = CenterRA * 15 * C_rads
        Dim AngAR, AR1, CoefA, SumErrX, CoefB As Object
        Dim CoefC As Object
        Dim CosD0 As Double
        Dim D0 As Double = CenterDC * C_rads
        Dim DC1 As Object
        Dim Det, CoefD As Double
        Dim SumErrY As Object
        Dim CoefE, CoefF, Escala As Double
        Dim Rho As Object
        Dim N As Integer
        Dim Tabla(,) As Double
        Dim SumX2, SumY2, SumXY, SumDX, SumDXX, SumDXY, SumDY, SumDYX, SumDYY As Double
        Dim ResX(), ResY() As Double
        Dim SumErr As Object

        Dim SinD0 As Double = Math.Sin(D0)
        CosD0 = Math.Cos(D0)
        N = _KnownStarsData.Rows.Count

        Dim ErrX, ErrY, ErrARs, ErrDCs, ErrTot, ErrTots As Object
        Dim Xi(N) As Double
        Dim SumX As Double
        Dim XiP As Object
        Dim Eta(N) As Double
        Dim SumY As Double
        Dim EtaP As Object
        Dim CosD, Denom As Double
        Dim SinD As Double

        'Coordenadas estándar de las estrellas conocidas
        For Fila1 As Integer = 0 To N - 1
            ' Gnomonic projection onto the tangent plane at (A0, D0), in radians of that plane; a
            ' star exactly at the centre gives Denom = 1, Xi = 0 and Eta = 0. DataRow values are
            ' used without conversion, so this arithmetic relies on late binding.
            SinD = Math.Sin(_KnownStarsData.Rows(Fila1)("DC") * C_rads)
            CosD = Math.Cos(_KnownStarsData.Rows(Fila1)("DC") * C_rads)
            Denom = SinD * SinD0 + CosD * CosD0 * Math.Cos(_KnownStarsData.Rows(Fila1)("AR") * 15 * C_rads - A0)
            Xi(Fila1) = CosD * Math.Sin(_KnownStarsData.Rows(Fila1)("AR") * 15 * C_rads - A0) / Denom
            Eta(Fila1) = (SinD * CosD0 - CosD * SinD0 * Math.Cos(_KnownStarsData.Rows(Fila1)("AR") * 15 * C_rads - A0)) / Denom
        Next

        ' Columns per row: 0 x², 1 y², 2 x·y, 3 the Xi difference, 4 and 5 that difference times x
        ' and y, 6 the Eta difference, 7 and 8 that difference times x and y.
        ReDim Tabla(N, 9)
        SumX = 0
        SumY = 0
        ' With Escala = 1, plate coordinates are taken directly as standard coordinates, and the
        ' fit only models the difference Eta - y or Xi - x.
        Escala = 1

        For Fila2 As Integer = 0 To N - 1
            SumX = SumX + _KnownStarsData.Rows(Fila2)("LocalX")
            SumY = SumY + _KnownStarsData.Rows(Fila2)("LocalY")
            Tabla(Fila2, 0) = _KnownStarsData.Rows(Fila2)("LocalX") * _KnownStarsData.Rows(Fila2)("LocalX")
            SumX2 += Tabla(Fila2, 0)
            Tabla(Fila2, 1) = _KnownStarsData.Rows(Fila2)("LocalY") * _KnownStarsData.Rows(Fila2)("LocalY")
            SumY2 += Tabla(Fila2, 1)
            Tabla(Fila2, 2) = _KnownStarsData.Rows(Fila2)("LocalX") * _KnownStarsData.Rows(Fila2)("LocalY")
            SumXY += Tabla(Fila2, 2)
            Tabla(Fila2, 6) = Eta(Fila2) - _KnownStarsData.Rows(Fila2)("LocalY") / Escala
            SumDY += Tabla(Fila2, 6)
            Tabla(Fila2, 7) = Tabla(Fila2, 6) * _KnownStarsData.Rows(Fila2)("LocalX")
            SumDYX += Tabla(Fila2, 7)
            Tabla(Fila2, 8) = Tabla(Fila2, 6) * _KnownStarsData.Rows(Fila2)("LocalY")
            SumDYY += Tabla(Fila2, 8)
        Next

        ' Det is the determinant of the normal-equation matrix [[Σx², Σxy, Σx], [Σxy, Σy², Σy],
        ' [Σx, Σy, N]], and D, E and F follow by Cramer's rule. With fewer than three rows, or all
        ' plate positions on one line, Det is zero and the Double divisions give infinite or NaN
        ' coefficients instead of an error.
        Det = SumX2 * (SumY2 * N - SumY * SumY) - SumXY * (SumXY * N - SumX * SumY) + SumX * (SumXY * SumY - SumX * SumY2)
        CoefD = SumDYX * (SumY2 * N - SumY * SumY) - SumXY * (SumDYY * N - SumDY * SumY) + SumX * (SumDYY * SumY - SumDY * SumY2)
        CoefE = SumX2 * (SumDYY * N - SumDY * SumY) - SumDYX * (SumXY * N - SumX * SumY) + SumX * (SumXY * SumDY - SumX * SumDYY)
        CoefF = SumX2 * (SumY2 * SumDY - SumY * SumDYY) - SumXY * (SumXY * SumDY - SumX * SumDYY) + SumDYX * (SumXY * SumY - SumX * SumY2)
        CoefD = CoefD / Det
        CoefE = CoefE / Det
        CoefF = CoefF / Det

        SumDX = 0
        SumDXX = 0
        SumDXY = 0

        For Fila3 As Integer = 0 To N - 1
            Tabla(Fila3, 3) = Xi(Fila3) - _KnownStarsData.Rows(Fila3)("LocalX") / Escala
            SumDX += Tabla(Fila3, 3)
            Tabla(Fila3, 4) = Tabla(Fila3, 3) * _KnownStarsData.Rows(Fila3)("LocalX")
            SumDXX += Tabla(Fila3, 4)
            Tabla(Fila3, 5) = Tabla(Fila3, 3) * _KnownStarsData.Rows(Fila3)("LocalY")
            SumDXY += Tabla(Fila3, 5)
        Next

        ' Same normal equations and Cramer's rule as above, now for the Xi difference, giving A, B
        ' and C.
        CoefA = SumDXX * (SumY2 * N - SumY * SumY) - SumXY * (SumDXY * N - SumDX * SumY) + SumX * (SumDXY * SumY - SumDX * SumY2)
        CoefB = SumX2 * (SumDXY * N - SumDX * SumY) - SumDXX * (SumXY * N - SumX * SumY) + SumX * (SumXY * SumDX - SumX * SumDXY)
        CoefC = SumX2 * (SumY2 * SumDX - SumY * SumDXY) - SumXY * (SumXY * SumDX - SumX * SumDXY) + SumDXX * (SumXY * SumY - SumX * SumY2)
        CoefA = CoefA / Det
        CoefB = CoefB / Det
        CoefC = CoefC / Det

        'Residuos
        SumErrX = 0
        SumErrY = 0
        SumErr = 0
        ReDim ResX(N)
        ReDim ResY(N)

        ' Each residual is the plate coordinate minus the fitted correction subtracted from the
        ' projected coordinate.
        For Fila4 As Integer = 0 To N - 1
            ResX(Fila4) = _KnownStarsData.Rows(Fila4)("LocalX") - Escala * (Xi(Fila4) - (CoefA * _KnownStarsData.Rows(Fila4)("LocalX") + CoefB * _KnownStarsData.Rows(Fila4)("LocalY") + CoefC))
            ResY(Fila4) = _KnownStarsData.Rows(Fila4)("LocalY") - Escala * (Eta(Fila4) - (CoefD * _KnownStarsData.Rows(Fila4)("LocalX") + CoefE * _KnownStarsData.Rows(Fila4)("LocalY") + CoefF))
            SumErrX = SumErrX + ResX(Fila4) ^ 2
            SumErrY = SumErrY + ResY(Fila4) ^ 2
            SumErr = SumErr + ResX(Fila4) ^ 2 + ResY(Fila4) ^ 2
        Next

        ' Dividing by N - 3 accounts for the three fitted coefficients per axis; with exactly
        ' three stars the divisor is zero.
        ErrX = Math.Sqrt(SumErrX / (N - 3))
        ErrY = Math.Sqrt(SumErrY / (N - 3))
        ErrARs = ErrX / Escala * 3600 / (0.2617993877991494 * Math.Cos(D0))
        ErrDCs = ErrY / Escala * 3600 / C_rads
        ErrTot = Math.Sqrt(SumErr / (N - 3))
        ErrTots = ErrTot / Escala * 3600 / C_rads

        'Coordenadas estándar del punto buscado
        XiP = CoefA * x + CoefB * y + CoefC + x / Escala
        EtaP = CoefD * x + CoefE * y + CoefF + y / Escala

        ' CoefB is reused here as the denominator of the inverse projection, cos D0 - Eta·sin D0.
        CoefB = CosD0 - EtaP * SinD0
        Rho = Math.Sqrt(XiP * XiP + CoefB * CoefB)
        ' Atan only covers -90 to 90 degrees, so adding pi when the denominator is negative puts
        ' the angle back on the far side.
        AngAR = Math.Atan(XiP / CoefB)
        If CoefB < 0 Then
            AngAR = AngAR + Math.PI
        End If
        ' Wrap into 0..2π; for example AngAR + A0 = 6.5 rad becomes about 0.217 rad.
        AR1 = AngAR + A0
        If AR1 > 2 * Math.PI Then
            AR1 = AR1 - 2 * Math.PI
        End If
        If AR1 < 0 Then
            AR1 = AR1 + 2 * Math.PI
        End If
        ' 0.2617993877991494 is π/12, the radians in one hour of right ascension, so 0.217 rad
        ' gives about 0.83 h.
        AR = AR1 / 0.2617993877991494

        ' Declination of the point from its tangent-plane position; Rho is never negative, so the
        ' result stays within -90 to 90 degrees.
        DC1 = Math.Atan((SinD0 + EtaP * CosD0) / Rho)
        DC = DC1 / C_rads

        Message = "A.R.:" & strHora(AR) & " DC:" & strGrad(DC, False)
        Return True
    End Function

End Class
