Public Class VbAstroMetry

    ''' <summary>
    ''' Clears FoundStars, then fills it with one row per object. It draws on img in place and
    ''' returns that same bitmap. One star usually gives several bright thumbnail pixels; the
    ''' duplicate checks in FindStarInZone merge them.
    ''' </summary>
    Public Function FindLightsSources(ByVal img As Bitmap, ByVal idxBR As Integer, ByRef FoundStars As DataTable, ByVal MaxObjLenght As Integer, Optional ByVal TumbXSize As Integer = 100, Optional ByVal maxStars As Integer = 15, Optional ByVal radArea As Integer = 10, Optional ByVal BorderLimit As Integer = 0, Optional ByVal DrawStars As Boolean = True) As Bitmap
        '
        ' Funcion que encuentra todas las fuentes de luz dada una imagen y un pixel del mismo fondo o background
        '
        ' **************** variables para mejorar en velocidad ***************
        Dim curBR As Integer            ' Brightens in the current pixel in tumbnail
        Dim gra As Graphics             ' graphic in original image
        Dim tBitmap As Bitmap           ' tumbnail image of original in order to search for larger sources
        Dim correctionIdx As Integer    ' one percent idx brghtess
        Dim minBR As Integer            ' minimun value for top brightness
        Dim maxBR As Integer            ' includes 10% of information more than the maxBr read (avoid fooling oxygen rings)
        Dim MaxStarBR As Integer        ' solo para forzar a 500 numero de cuentos minimo para iniciar una estrela
        Dim found As Boolean            ' many things.
        ' ********************************************************************
        Dim TumbHigh As Integer
        ' VB "/" divides as floating point, so the ratio keeps the aspect. For example, 100 / 800
        ' * 600 gives 75 rows.
        TumbHigh = (TumbXSize / img.Width) * img.Height
        ' Creates tumbnail en el cual translates x2 to the formula
        tBitmap = img.GetThumbnailImage(TumbXSize, TumbHigh, Nothing, New System.IntPtr())

        ' ************* min & max brightness from array al 10 %  ************
        minBR = 0 '1 % para que no falle la segunda derivada
        maxStarBR = 500
        found = False
        correctionIdx = minBR - idxBR
        If correctionIdx <= 0 Then
            correctionIdx = (minBR - maxStarBR) / 2
        End If
        ' A thumbnail pixel is a seed when its 0..255 brightness is at least 255 - idxBR. For
        ' example, idxBR 40 admits pixels of 215 and above.
        correctionIdx = 255 - idxBR
        '
        Dim FoundPoints As New ArrayList        ' Arraylist containing all poits to study
        For x As Integer = 0 To TumbXSize - 1
            For y As Integer = 0 To TumbHigh - 1
                Dim fMaxBrByte As Single = 255
                Dim gPixel As Color = tBitmap.GetPixel(x, y)
                curBR = fMaxBrByte * gPixel.GetBrightness
                If curBR >= correctionIdx Then
                    FoundPoints.Add(New Point(x, y))
                End If
            Next
        Next
        tBitmap.Dispose()
        ' ************ *********** *******************************************
        '
        ' draw the source original original
        gra = Graphics.FromImage(img)
        gra.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        gra.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' The table must already hold the columns written in FindStarInZone.
        FoundStars.Rows.Clear()

        For i As Integer = 0 To FoundPoints.Count - 1
            Dim TumbP As Point = FoundPoints(i)
            ' Both axes use the width ratio, the same one used for the thumbnail height. For
            ' example, thumbnail x 10 at ratio 0.125 maps to x 80.
            TumbP.X = TumbP.X / (TumbXSize / img.Width)
            TumbP.Y = TumbP.Y / (TumbXSize / img.Width)
            If TumbP.X >= BorderLimit And TumbP.X < img.Width - BorderLimit - 1 And TumbP.Y >= BorderLimit And TumbP.Y < img.Height - BorderLimit - 1 Then
                FindStarInZone(TumbP, radArea, img, FoundStars, MaxObjLenght)
            End If
        Next
        '
        ' ********** dedotection shows images
        If DrawStars Then
            For i As Integer = 0 To FoundStars.Rows.Count - 1
                Dim gp As New Point(FoundStars.Rows(i)("LocalX"), FoundStars.Rows(i)("LocalY"))
                Dim gP1 As New Point(FoundStars.Rows(i)("pULX"), FoundStars.Rows(i)("pULY"))
                Dim gP2 As New Point(FoundStars.Rows(i)("pBRX"), FoundStars.Rows(i)("pBRY"))
                Dim rad As Integer = FoundStars.Rows(i)("Radious")
                ' Red marks the object radius and yellow marks twice that radius.
                gra.DrawEllipse(Pens.Red, FindCircleRect(gp.X, gp.Y, rad))
                gra.DrawEllipse(Pens.Yellow, FindCircleRect(gp.X, gp.Y, rad * 2))
                img.SetPixel(gp.X, gp.Y, Color.Red)
            Next
        End If
        gra.Dispose()
        Return img
        '
    End Function

    ''' <summary>
    ''' Returns the box-midpoint id, or "" when the fill grew past MaxObjLenght. An object that is
    ''' already listed still returns its id but adds no row.
    ''' </summary>
    Public Function FindStarInZone(ByVal p As Point, ByVal rad As Integer, ByRef img As Bitmap, ByRef FoundStars As DataTable, ByVal MaxObjLenght As Integer) As String
        ' *********************************************************************
        ' Function calculate all stars in zone
        '      p : center area to scan
        '      rad: radius for scan area zone.
        '      img: image original.
        '      FoundStars: datatable in memory to put info.
        ' *********************************************************************
        Dim bgPixel As Boolean  ' swap color for pixel color cycle variables
        Dim localBR As Double   ' Brightens in the current pixel in scan process.
        Dim maxBR As Integer    ' brightness max value on discover region.
        Dim minBR As Integer    ' brightness min value for de backgroud color of the area.
        Dim th As Integer       ' border threshold before flood fill process.
        Dim px As Double    ' center source x
        Dim py As Double    ' center source y
        ' Vars para el flood fill
        Dim pUL As Point            ' Upler left point in ROI
        Dim pBR As Point            ' Bottom right point in ROI
        '
        Dim xyID As String = ""     ' id of stars (firs dobl area for world(64,64) = "64,64")
        ' *********************************************************************
        maxBR = 0
        ' Starts above any 0..255 value, so the first pixel sets the minimum.
        minBR = 500
        '****
        ' limits of the scan area inside the image
        Dim xIni As Integer = p.X - rad
        Dim xFin As Integer = p.X + rad
        Dim yIni As Integer = p.Y - rad
        Dim yFin As Integer = p.Y + rad
        If p.X - rad < 0 Then xIni = 0
        If p.X + rad >= img.Width Then xFin = img.Width - 1
        If p.Y - rad < 0 Then yIni = 0
        If p.Y + rad >= img.Height Then yFin = img.Height - 1
        For x As Integer = xIni To xFin
            For y As Integer = yIni To yFin
                'check min max
                Dim fMaxBrByte As Single = 255
                Dim gPixel As Color = img.GetPixel(x, y)
                localBR = fMaxBrByte * gPixel.GetBrightness
                If localBR < minBR Then minBR = localBR
                If localBR > maxBR Then
                    maxBR = localBR 'local max BR in pic
                    px = x
                    py = y
                End If
            Next y
        Next x
        '**********************************************************************
        ' set threshold
        th = ((maxBR - minBR) / 2) + minBR
        '
        ' set mat size threshold
        Dim mat(img.Width, img.Height) As Boolean
        pUL = New Point(xFin, yFin)
        pBR = New Point(xIni, yIni)
        ' Inside the fill, pUL shrinks as the minimum and pBR grows as the maximum. Each starts on
        ' the far side of the scan area, so only filled pixels set the box.
        If floodFill4(img, mat, px, py, th, pUL, pBR, MaxObjLenght) = True Then
            ' Midpoint of the filled box. It is used only for the id; the stored centre comes from
            ' MassCenter.
            px = pUL.X + ((pBR.X - pUL.X) / 2)
            py = pUL.Y + ((pBR.Y - pUL.Y) / 2)
            p.X = px
            p.Y = py
            xyID = p.X.ToString & "," & p.Y.ToString
            'comprueba si la estrella ya esta en el catalogo
            If FoundStars.Select("xyID='" & xyID & "'").Length = 0 Then
                ' centra el centro de masa exactamente
                MassCenter(px, py, img, pUL, pBR)
                ' comprueba con el quickfind a ver si existe en un cuadrado de NxN
                ' del objeto ya inventariado.
                Dim rRow As DataRow
                Dim IsInList As Boolean = False
                ' A new object is dropped if its centre of light lies within rad pixels of any
                ' stored centre.
                For Each rRow In FoundStars.Rows
                    Dim mDr As Double
                    mDr = Math.Sqrt((rRow("LocalX") - px) * (rRow("LocalX") - px) + (rRow("LocalY") - py) * (rRow("LocalY") - py))
                    If mDr < rad Then
                        IsInList = True
                        Exit For
                    End If
                Next
                ' si el objeto pasa el filtro del inventario lo añade.
                If IsInList = False Then
                    Dim rRow2 As DataRow = FoundStars.NewRow
                    ' busca el MaxRad o MinRad del rectangulo y lo establece como radio inventariado.
                    Dim rt As New Point(pBR.X - pUL.X, pBR.Y - pUL.Y)
                    ' Half the larger box side. For example, x 10..16 gives 6 and a radius of 3.
                    Dim objRad As Integer = Math.Max(rt.X, rt.Y) / 2 ' radio del objeto formado por el rectangulo final obtenido radio
                    rRow2.Item("xyID") = xyID
                    rRow2.Item("LocalX") = px
                    rRow2.Item("LocalY") = py
                    rRow2.Item("pULX") = pUL.X
                    rRow2.Item("pULY") = pUL.Y
                    rRow2.Item("pBRX") = pBR.X
                    rRow2.Item("pBRY") = pBR.Y
                    rRow2.Item("Assigned") = False
                    rRow2.Item("AR") = 0.0
                    rRow2.Item("DC") = 0.0
                    rRow2.Item("Radious") = objRad
                    FoundStars.Rows.Add(rRow2)
                End If
            End If
        End If
        FindStarInZone = xyID
    End Function

    ''' <summary>
    ''' Recursive 4-neighbour fill of pixels brighter than br. It widens pUL and pBR as it goes. It
    ''' returns False once the box reaches MaxObjLenght on either axis, and every pending direction
    ''' then stops. Each visited pixel adds one level of recursion.
    ''' </summary>
    Private Function floodFill4(ByRef img As Bitmap, ByRef mat As Boolean(,), ByVal x As Integer, ByVal y As Integer, ByVal br As Integer, ByRef pUL As Point, ByRef pBR As Point, ByVal MaxObjLenght As Integer) As Boolean
        ' *********************************************************************
        ' flood fill algorithimic modified for 4 directors
        ' float img : aforge image containing images and data
        ' bool[,] mat : matrix to donot check 2 or more times 
        ' ***************************
        If img.GetPixel(x, y).GetBrightness * 255 > br Then
            mat(x, y) = True
            If x > pBR.X Then pBR.X = x
            If x < pUL.X Then pUL.X = x
            If y > pBR.Y Then pBR.Y = y
            If y < pUL.Y Then pUL.Y = y
            ' condition to skip larger stars, get the change to get covered by a closed object
            Dim bMaxOk As Boolean = ((pBR.X - pUL.X < MaxObjLenght) And ((pBR.Y - pUL.Y < MaxObjLenght)))
            '
            If bMaxOk AndAlso ((x + 1) < img.Width) Then
                If mat(x + 1, y) = False Then
                    bMaxOk = floodFill4(img, mat, x + 1, y, br, pUL, pBR, MaxObjLenght)
                End If
            End If
            If bMaxOk AndAlso x > 0 Then
                If mat(x - 1, y) = False Then
                    bMaxOk = floodFill4(img, mat, x - 1, y, br, pUL, pBR, MaxObjLenght)
                End If
            End If
            If bMaxOk AndAlso ((y + 1) < img.Height) Then
                If mat(x, y + 1) = False Then
                    bMaxOk = floodFill4(img, mat, x, y + 1, br, pUL, pBR, MaxObjLenght)
                End If
            End If
            If bMaxOk AndAlso y > 0 Then
                If mat(x, y - 1) = False Then
                    bMaxOk = floodFill4(img, mat, x, y - 1, br, pUL, pBR, MaxObjLenght)
                End If
            End If
            floodFill4 = bMaxOk
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Light-weighted centre over the box, background pixels included. For example, columns x=10
    ''' with light 100 and x=12 with light 300 give (1000 + 3600) / 400 = 11.5.
    ''' </summary>
    Private Sub MassCenter(ByRef pX As Double, ByRef pY As Double, ByRef img As Bitmap, ByRef pUL As Point, ByRef pBR As Point)
        ' *********************************************************************
        ' Function calculate the center of light of an object.
        '      pX : x output center
        '      pY : y output center
        '      img : bitmap of the source
        '      pUL: point left superior of the 
        '      pBR: point right inferior
        ' *********************************************************************
        Dim sumBr As Single     ' total light of the object
        Dim rowBr As Single     ' light of the current row
        Dim colBr As Single     ' light of the current column
        Dim momX As Single = 0  ' light moment in x
        sumBr = 0
        Dim momY As Single = 0  ' light moment in y
        For x As Integer = pUL.X To pBR.X
            colBr = 0
            For y As Integer = pUL.Y To pBR.Y
                colBr = colBr + 255 * img.GetPixel(x, y).GetBrightness
            Next y
            sumBr += colBr
            momX += x * colBr
        Next x
        For y As Integer = pUL.Y To pBR.Y
            rowBr = 0
            For x As Integer = pUL.X To pBR.X
                rowBr = rowBr + 255 * img.GetPixel(x, y).GetBrightness
            Next x
            momY = momY + y * rowBr
        Next y
        pX = CDbl(momX) / CDbl(sumBr)
        pY = CDbl(momY) / CDbl(sumBr)
    End Sub

End Class
