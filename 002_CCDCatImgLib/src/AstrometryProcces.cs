using System;
namespace CCDCatImgLib
{
using System.Data;
    namespace Astrometry
    {
        public class AstrometryProcces
        {
            /// <summary>
            /// 24bpp GDI+ bitmaps store bytes in B, G, R order, so red is at offset 2.
            /// </summary>
            const short RGBR = 2;
            const short RGBG = 1;
            const short RGBB = 0;
            /// <summary>
            /// Constructor
            /// </summary>
            public AstrometryProcces()
            {
                
            }
            /// <summary>
            /// Realiza una blusqueda de estrellas en la imagen Astrometrica.
            /// El algoritno busca pixels brillantes en una imagen reducida y comprueba una zona de radio "radArea" alrededor de cada uno en busca de estrellas
            /// </summary>
            /// <param name="FoundStars">Tabla con los datos de salida. En ella se guardarán 
            /// los datos referentes a las estrellas localizadas</param>
            public unsafe void FindLightsSources(ref RGBImage img, float idxBR, DataTable FoundStars, int MaxObjLenght, int TumbXSize, int maxStars, int radArea, int BorderLimit)
            {
                //Hacemos una imagen temporal para procesar más rapido
                int px, py;
                int TumbWidth = TumbXSize;
                int TumbHeight;
                // Scale from the full image to the thumbnail. For example, image width 1000 and
                // TumbXSize 250 give 0.25, and the height is scaled by the same factor.
                double escFactor = (double)TumbWidth / (double)img.Width;
                TumbHeight = (int)(img.Height * escFactor);
                int br;
                System.Drawing.Bitmap imgBMP = img.ToBitmap();
                System.Drawing.Image fastImg = imgBMP.GetThumbnailImage(TumbWidth, TumbHeight, null, IntPtr.Zero);
                System.Drawing.Bitmap imgS = (System.Drawing.Bitmap)fastImg;
                // filtramos por brillo
                int brFiltro = 255 - (int)(idxBR * 255.0f);
                System.Collections.ArrayList area = new System.Collections.ArrayList();
                System.Drawing.Rectangle rect = new System.Drawing.Rectangle(0, 0, TumbWidth, TumbHeight);
                // Locked as 24bpp, so each pixel is always 3 bytes. That matches the fixed step of
                // 3 used below.
                System.Drawing.Imaging.BitmapData imgSRawData = imgS.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
                byte* imgSDat = (byte*)imgSRawData.Scan0.ToPointer();
                // Bytes at the end of each row beyond the pixel data. Skipping them keeps the
                // pointer on the start of the next row.
                int padding = imgSRawData.Stride - (imgSRawData.PixelFormat == System.Drawing.Imaging.PixelFormat.Format8bppIndexed ? TumbWidth : TumbWidth * 3);
                for (py = 0; py < TumbHeight; py++)
                {
                    for (px = 0; px < TumbWidth; px++)
                    {
                        // Rec. 709 luma weights applied to the thumbnail pixel.
                        br = (int)(0.212500f * imgSDat[RGBR] + 0.715400f * imgSDat[RGBG] + 0.072100f * imgSDat[RGBB]);
                        if (br >= brFiltro)
                        {
                            area.Add(new System.Drawing.Point(px, py));
                        }
                        imgSDat += 3;
                    }
                    imgSDat += padding;
                }
                // Se ha reccorrido la imágen reducida buscando pixels brillantes para limitar el area de cada 
                // estrella.
                imgS.UnlockBits(imgSRawData);
                imgS.Dispose();
                // The table is emptied first, so each call holds only the stars found in this
                // image.
                FoundStars.Rows.Clear();
                // Se buscan las estrellas alrededor de cada pixel brillante
                int i;
                System.Drawing.Point auxP;
                for (i = 0; i < area.Count; i++)
                {
                    auxP = (System.Drawing.Point)area[i];
                    // Maps a thumbnail pixel back to full-image coordinates. For example, with
                    // factor 0.25, (10,20) becomes (40,80). Several bright pixels of one star can
                    // map near the same spot; FindStarInZone discards the repeats.
                    auxP.X = (int)((double)auxP.X / escFactor);
                    auxP.Y = (int)((double)auxP.Y / escFactor);
                    // Only points at least BorderLimit pixels from every edge are searched.
                    if (auxP.X >= BorderLimit && auxP.X < img.Width - BorderLimit - 1 &&
                       auxP.Y >= BorderLimit && auxP.Y < img.Height - BorderLimit - 1)
                    {
                        FindStarInZone(auxP, radArea, ref img, ref FoundStars, MaxObjLenght);
                    }
                }
            }
            /// <summary>
            /// Find a star in a given zone with a maximum radious
            /// </summary>
            public string FindStarInZone(System.Drawing.Point p, int rad, ref RGBImage img, ref DataTable FoundStars, int MaxObjLenght)
            {
                // Returns "" when the flood fill exceeds MaxObjLenght; otherwise it returns the ID
                // built from the box centre.
                string sID = "";
                // vars
                int planes = img.ColorPlanes;
                float maxBr = 0;
                // minBr starts at 5, so it only follows pixels darker than 5; otherwise the
                // background level is taken as 5.
                float minBr = 5;
                int px, py;
                float mcX = 0; float mcY = 0;
                float curBr;
                // Obtenemos los limites de la zona a trabajar
                int ax = p.X - rad;
                int bx = p.X + rad;
                int ay = p.Y - rad;
                int by = p.Y + rad;
                // Clamps the search square to the image.
                if (p.X - rad < 0) ax = 0;
                if (p.X + rad >= img.Width) bx = img.Width - 1;
                if (p.Y - rad < 0) ay = 0;
                if (p.Y + rad >= img.Height) by = img.Height - 1;
                // obtenemos el brillo máximo del cuadrado en el que buscaremos los objetos
                int h = img.Height;
                int w = img.Width;
                int addr;
                // The scan covers rows ay..by-1 and columns ax..bx-1. The brightest pixel found
                // becomes the seed for the flood fill.
                for (py = ay; py < by; py++)
                {
                    addr = py * img.Stride + ax * planes;
                    for (px = ax; px < bx; px++)
                    {
                        // Creates luminance value from RGB
                        if (img.ColorPlanes == 3)
                            curBr = 0.299f * img.Data[addr + 2] + 0.587f * img.Data[addr + 1] + 0.114f * img.Data[addr];
                        else
                            curBr = img.Data[addr];
                        if (curBr < minBr)
                        {
                            minBr = curBr;
                        }
                        if (curBr > maxBr)
                        {
                            maxBr = curBr;
                            mcX = px;
                            mcY = py;
                        }
                        addr += planes;
                    }
                }
                // Establecemos el límite entre el fondo y las estrellas
                float limit = ((maxBr - minBr) / 2.0f) + minBr;
                bool[,] visited = new bool[img.Width, img.Height];
                // obtener todos las estrellas y señalar los limites
                System.Drawing.Point pUL = new System.Drawing.Point(bx, by);
                System.Drawing.Point pBR = new System.Drawing.Point(ax, ay);
                // Grouping zone
                if (floodFill4(ref img, w, h, ref visited, (int)mcX, (int)mcY, limit, ref pUL, ref pBR, MaxObjLenght))
                {
                    // Centre of the bounding box, used for the ID; the integer division truncates.
                    mcX = pUL.X + (pBR.X - pUL.X) / 2;
                    mcY = pUL.Y + (pBR.Y - pUL.Y) / 2;
                    p.X = (int)(mcX);
                    p.Y = (int)(mcY);
                    sID = p.X.ToString() + "," + p.Y.ToString();
                    // Añadimos la tabla si no está añadida
                    if (FoundStars.Select("xyID='" + sID + "'").Length == 0)
                    {
                        // Como densidad luminosa se devolvera el centro de masas del objeto encontrado
                        MassCenter(ref mcX, ref mcY, ref img, w, h, ref pUL, ref pBR);
                        bool stellarOverlap = false; ;
                        // Comprobamos que no es una estrella duplicada
                        foreach (DataRow tmp in FoundStars.Rows)
                        {
                            // A new star within rad pixels of a stored centre counts as the same
                            // star and is not added.
                            if (Math.Sqrt((((double)tmp["LocalX"] - mcX) * ((double)tmp["LocalX"] - mcX)) +
                                                 (((double)tmp["LocalY"] - mcY) * ((double)tmp["LocalY"] - mcY))) < rad)
                            {
                                stellarOverlap = true;
                                break;
                            }
                        }
                        if (stellarOverlap != true)
                        {
                            DataRow row = FoundStars.NewRow();
                            System.Drawing.Point diamP = new System.Drawing.Point(pBR.X - pUL.X, pBR.Y - pUL.Y);
                            // Radius is half the larger side of the bounding box.
                            int rM = Math.Max(diamP.X, diamP.Y) / 2;
                            row["xyID"] = sID;     // identificador único de objeto
                            row["LocalX"] = mcX;
                            row["LocalY"] = mcY;
                            row["pULX"] = pUL.X;
                            row["pULY"] = pUL.Y;
                            row["pBRX"] = pBR.X;
                            row["pBRY"] = pBR.Y;
                            row["Assigned"] = false;
                            row["AR"] = 0.0;
                            row["DC"] = 0.0;
                            row["Radious"] = rM;
                            FoundStars.Rows.Add(row);
                            // Committed after each row so that Select and the overlap check for
                            // the next zone see it.
                            FoundStars.AcceptChanges();
                        }
                    }
                }
                return sID;
            }
            /// <summary>
            /// Flood filling with limits
            /// </summary>
            private bool floodFill4(ref RGBImage img, int w, int h, ref bool[,] visited, int x, int y, float br, ref System.Drawing.Point pUL, ref System.Drawing.Point pBR, int MaxObjLenght)
            {
                float luma;
                // A pixel at or below br is an edge of the object and returns true. A brighter
                // pixel is marked visited and grows the bounding box.
                int addr = y * img.Stride + x * img.ColorPlanes;
                if (img.ColorPlanes == 3)
                    luma = 0.299f * img.Data[addr + 2] + 0.587f * img.Data[addr + 1] + 0.114f * img.Data[addr];
                else
                    luma = img.Data[addr];
                if (luma > br)
                {
                    visited[x, y] = true;
                    // Localizamos los limites de la estrella o objeto
                    if (x > pBR.X) pBR.X = x;
                    if (x < pUL.X) pUL.X = x;
                    if (y > pBR.Y) pBR.Y = y;
                    if (y < pUL.Y) pUL.Y = y;
                    // Evitamos trabajo innecesario debido a estrellas extendidas que producen basura
                    bool res = (pBR.X - pUL.X < MaxObjLenght && pBR.Y - pUL.Y < MaxObjLenght);
                    // Continuamos con el flood filling
                    if (res && x + 1 < w && visited[x + 1, y] == false) res = floodFill4(ref img, w, h, ref visited, x + 1, y, br, ref pUL, ref pBR, MaxObjLenght);
                    // Visited flags keep each pixel from being entered twice. The recursion depth
                    // grows with the object size.
                    if (res && x > 0 && visited[x - 1, y] == false) res = floodFill4(ref img, w, h, ref visited, x - 1, y, br, ref pUL, ref pBR, MaxObjLenght);
                    if (res && y + 1 < h && visited[x, y + 1] == false) res = floodFill4(ref img, w, h, ref visited, x, y + 1, br, ref pUL, ref pBR, MaxObjLenght);
                    if (res && y > 0 && visited[x, y - 1] == false) res = floodFill4(ref img, w, h, ref visited, x, y - 1, br, ref pUL, ref pBR, MaxObjLenght);

                    return res;
                }
                else
                {
                    return true;
                }
            }
            /// <summary>
            /// Algoritmo para calcular el centro de masa de una celda
            /// <param name="pX">cordenada X del centro de masa</param>
            /// <param name="pY">cordenada Y del centro de masa</param>
            /// </summary>
            private void MassCenter(ref float pX, ref float pY, ref RGBImage img, int w, int h, ref System.Drawing.Point pUL, ref System.Drawing.Point pBR)
            {
                float xIL = 0.0f; float yIL = 0.0f;
                float tL = 0.0f;
                float columnSum;
                float rowSum;
                int planes = img.ColorPlanes;
                // Hallamos las proyecciones X e Y de la celda
                for (int px = pUL.X; px <= pBR.X; px++)
                {
                    columnSum = 0.0f;
                    for (int py = pUL.Y; py <= pBR.Y; py++)
                    {
                        int addr = py * img.Stride + px * planes;
                        if (img.ColorPlanes == 3)
                            columnSum += 0.299f * img.Data[addr + 2] + 0.587f * img.Data[addr + 1] + 0.114f * img.Data[addr];
                        else
                            columnSum += img.Data[addr];
                    }
                    tL += columnSum;
                    xIL += (float)px * columnSum;
                }
                for (int py = pUL.Y; py <= pBR.Y; py++)
                {
                    rowSum = 0.0f;
                    int addr = py * img.Stride + pUL.X * planes;
                    for (int px = pUL.X; px <= pBR.X; px++)
                    {
                        if (img.ColorPlanes == 3)
                            rowSum += 0.299f * img.Data[addr + 2] + 0.587f * img.Data[addr + 1] + 0.114f * img.Data[addr];
                        else
                            rowSum += img.Data[addr];
                        addr += planes;
                    }
                    yIL += (float)py * rowSum;
                }
                // Asignamos las posibles soluciones 
                if (tL > 0)
                {
                    pX = xIL / tL;
                    pY = yIL / tL;
                }
            }
        }
    }//namespace
}
