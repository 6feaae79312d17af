using System;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections;
using System.Drawing.Drawing2D;
namespace Astrometry
{
	///  Astrómertía  ///
	
public class AstrometryProcces
{
    /// <summary>
    /// Offsets of each colour byte inside a 24bpp pixel, which GDI+ stores in blue, green, red
    /// order.
    /// </summary>
    private const short RGBR = 2;
    private const short RGBG = 1;
    private const short RGBB = 0;
	
	public AstrometryProcces()
	{
	}
    //Scan image timage column by colum
    unsafe public Bitmap FindLightsSources(Bitmap img, int idxBR, DataTable FoundStars, int MaxObjLenght, int TumbXSize, int maxStars, int radArea, int BorderLimit, bool DrawStars)
    {
        int x, y, i;

        //scale factor
        int w =  TumbXSize; //thumbnail width, it affects directly the performance
        int h = 0;
        // The thumbnail keeps the aspect ratio: a 4000x3000 image with TumbXSize 400 gives scale
        // 0.1 and a 400x300 thumbnail.
        double scale = ((double)w / img.Width);
        
        //calculate 'y'
        h = (int) (scale * img.Height);
        Bitmap bmp;
        bmp = (Bitmap)img.GetThumbnailImage(w, h, null, System.IntPtr.Zero);
		Rectangle rect = new Rectangle(0, 0, w, h);	

		BitmapData bmpData = bmp.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
        int IdxBrigth = 255 -idxBR;
        
		unsafe
		{
			int pixByte, extraBytes;
			ArrayList AreasFound = new ArrayList();
            Byte* imgPtr = (Byte*)(void*)bmpData.Scan0;
			// Row padding to skip after each scanline. In the 24bpp format requested above this is
			// Stride minus w*3, because stride is padded to a multiple of 4 bytes.
			extraBytes = bmpData.Stride - (bmpData.PixelFormat == PixelFormat.Format8bppIndexed? w : w * 3);
            //scan all pixel
            //en cada pixel analiza la luz del pixel
            //para eso utiizo el componente Rojo
            //porque las estrellas generalmente son blancas, todos los componentes de color tienen alto valor
            
			for (y = 0; y < h; y++)
			{
                for (x = 0; x < w; x++)
				{
                    // Only red is sampled, on the basis that stars are white so every channel is
                    // high.
                    pixByte = *(imgPtr + RGBR); //R
                    //if thecomponent is greater than IdxBright then it is a star
                    //found an conserve it's position
					if (pixByte >= IdxBrigth)
					{
                        AreasFound.Add(new Point(x, y));
					}
					imgPtr +=  3; //Pixel increment
				}
				// Skip the row padding so the pointer lands at the start of the next row.
				imgPtr += extraBytes;  
			}
			// Unlocked before drawing or before FindStarInZone locks the full image, so thumbnail
			// data is not reread afterwards.
			bmp.UnlockBits(bmpData);
            Graphics G = Graphics.FromImage(img);
            G.CompositingQuality = CompositingQuality.HighQuality;
            G.SmoothingMode = SmoothingMode.HighQuality;
            
            //This should reset the datatable
            FoundStars.Rows.Clear();
            
            //foundastars in scaled image, so get the point back to full scale
			for (i = 0; i < AreasFound.Count; i++)
			{
				Point p = (Point)AreasFound[i];
                // Back to full-scale coordinates: thumbnail x 40 at scale 0.1 becomes 400.
                // Precision is lost to the thumbnail grid.
                p.X = (int)(p.X / scale);
                p.Y = (int)(p.Y / scale);
                
                //if star is in the valid zone
                if ((p.X >= BorderLimit && p.X < img.Width - BorderLimit -1) && (p.Y >= BorderLimit && p.Y < img.Height- BorderLimit -1) )
                {
                    // Many thumbnail hits fall on the same star; FindStarInZone discards repeats
                    // by xyID and by distance.
                    FindStarInZone(p, radArea, ref img, ref FoundStars, MaxObjLenght);
                }
			}
            
            if (DrawStars)
            {
                for (int j = 0; j < FoundStars.Rows.Count; j++)
                {
                    double MassLocalX, MassLocalY;
                    MassLocalX = (double)FoundStars.Rows[j]["LocalX"];
                    MassLocalY = (double)FoundStars.Rows[j]["LocalY"];
                    Point loc = new Point((int)MassLocalX, (int)MassLocalY);
                    Point pUL = new Point((int)FoundStars.Rows[j]["pULX"], (int)FoundStars.Rows[j]["pULY"]);
                    Point pBR = new Point((int)FoundStars.Rows[j]["pBRX"], (int)FoundStars.Rows[j]["pBRY"]);
                    double rad = (double)FoundStars.Rows[j]["Radious"];
                    // Red circle at the estimated radius, yellow at twice that.
                    G.DrawEllipse(Pens.Red, FindCircleRect(loc.X, loc.Y, (int)rad));
                    G.DrawEllipse(Pens.Yellow, FindCircleRect(loc.X, loc.Y, (int)(rad * 2)));
                    
                    img.SetPixel(loc.X, loc.Y, Color.Red);
                }
            }
            G.Dispose();
            
		}

        return img;
    }
    /// <summary>
    /// Refines a star near p within a square of half-size rad: finds the brightest pixel, grows the
    /// blob above the mid-level threshold, centres it by intensity weighting, and adds a row unless
    /// one already exists. Returns the xyID, or empty when flood fill aborts.
    /// </summary>
    unsafe public string FindStarInZone(Point p, int rad, ref Bitmap img, ref  DataTable FoundStars, int MaxObjLenght)
    {
        string StarID = "";
        int BRFromP = 500;
        int BRToP = 0;
        int x, y;
        double pX = 0, pY = 0;
        int xMin = p.X - rad;
        int xMax = p.X + rad;
        int yMin = p.Y - rad;
        int yMax = p.Y + rad;
        int val;
        
        if ((p.X - rad) < 0) { xMin = 0; }
        if ((p.X + rad) >= img.Width) { xMax = img.Width - 1; }
        if ((p.Y - rad) < 0) { yMin = 0; }
        if ((p.Y + rad) >= img.Height) { yMax = img.Height - 1; }

        int height = img.Height;
        int width = img.Width;

        Rectangle rect = new Rectangle(0, 0, width, height);

        // Locks the whole image; every exit path must reach UnlockBits, or the next LockBits on
        // img throws.
        BitmapData bmpData = img.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
        unsafe
        {
            Byte* imgPtr = (Byte*)(void*)bmpData.Scan0;

            //To detemine the center of brigth in area
            //The mass center is the ingentsity of brigth on distanec of center of the object.
            for (y = yMin; y < yMax; y++)
            {
                for (x = xMin; x < xMax; x++)
                {
                    // Reads the blue byte of the 24bpp pixel (offset 0).
                    val = (int)imgPtr[bmpData.Stride * y + x * 3];
                    if (val < BRFromP) BRFromP = val;
                    //found most brigth
                    if (val > BRToP)
                    {
                        BRToP = val;
                        pX = x;
                        pY = y;
                    }
                }
            } 

        }
       
        // Midpoint between the darkest and brightest value in the zone: min 20 and max 220 give
        // 120.
        int Thresshold = ((BRToP - BRFromP) / 2) + BRFromP;
        //get limits
        bool[,] AreasScaned = new bool[img.Width, img.Height];
        // Bounds start inverted (UL at the max, BR at the min) so the first filled pixel sets
        // both.
        Point pUL = new Point(xMax, yMax);
        Point pBR = new Point(xMin, yMin);
        if (floodFill4(ref bmpData, width, height, ref AreasScaned, (int)pX, (int)pY, Thresshold, ref pUL, ref pBR, MaxObjLenght))
        {

            pX = pUL.X + ((pBR.X - pUL.X) / 2);
            pY = pUL.Y + ((pBR.Y - pUL.Y) / 2);
            p.X = (int)pX;
            p.Y = (int)pY;
            StarID = p.X.ToString() + "," + p.Y.ToString();
            if (FoundStars.Select("xyID='" + StarID + "'").Length == 0)
            {
                //Find the mass center
                MassCenter(ref pX, ref pY, ref bmpData, width, height, ref pUL, ref pBR);
                
                //Assure nor to enter taht same  star twice
                bool Found = false;
                foreach (System.Data.DataRow dR in FoundStars.Rows)
                {
                    // A second guard against duplicates: a refined centre within rad of an
                    // existing row counts as the same star.
                    if (Math.Sqrt(((double)dR["LocalX"] - pX) * ((double)dR["LocalX"] - pX) + ((double)dR["LocalY"] - pY) * ((double)dR["LocalY"] - pY)) < rad)
                    {
                        Found = true;
                        break;
                    }
                }
                if (!Found)
                {
                    DataRow dR = FoundStars.NewRow();
                    //Estimate the radius of the area
                    Point PixDim = new Point(pBR.X - pUL.X, pBR.Y - pUL.Y);
                    // Half the larger box side: a 9x5 box gives 4.
                    int estRadious = Math.Max(PixDim.X, PixDim.Y) / 2;
                    //Fill the datatable
                    dR["xyID"] = StarID;
                    dR["LocalX"] = pX;
                    dR["LocalY"] = pY;
                    dR["pULX"] = pUL.X;
                    dR["pULY"] = pUL.Y;
                    dR["pBRX"] = pBR.X;
                    dR["pBRY"] = pBR.Y;
                    dR["Assigned"] = false;
                    dR["AR"] = 0;
                    dR["DC"] = 0;
                    dR["Radious"] = estRadious;
                    FoundStars.Rows.Add(dR);
                    // Needed so the Select above sees the new row on the next call.
                    FoundStars.AcceptChanges();
                }
            }
        }

        img.UnlockBits(bmpData);
        return StarID;
    }
    /// <summary>
    /// Recursive 4-neighbour fill over pixels brighter than br, growing the pUL/pBR box. It returns
    /// false once either side reaches MaxObjLenght, which stops the whole recursion. Recursion
    /// depth grows with blob size.
    /// </summary>
    unsafe private bool floodFill4(ref BitmapData bmpData, int w, int h, ref bool[,] mat, int x, int y, int br, ref Point pUL, ref Point pBR, int MaxObjLenght)
    {
        //1)Detect limits of star

        int Val;
        Byte* p = (Byte*)(void*)bmpData.Scan0;
        Val = (int)p[bmpData.Stride * y + x * 3 ];
        //If the value in position 'x, y' is greater than 'br' then it
        //is star and set the mat[x, y] as true;
        if (Val > br)
        {
            //mark the position as scaned
            mat[x, y] = true;

            //set the bounds
            if (x > pBR.X) { pBR.X = x; }
            if (x < pUL.X) { pUL.X = x; }
            if (y > pBR.Y) { pBR.Y = y; }
            if (y < pUL.Y) { pUL.Y = y; }



            bool _continue = (pBR.X - pUL.X) < MaxObjLenght && (pBR.Y - pUL.Y) < MaxObjLenght;
            //Detect all the zone of point 'x, y'

            //scan positions at the right of 'x, y'
            if (_continue && x + 1 < w && mat[x + 1, y] == false)
            {
                _continue = floodFill4(ref bmpData, w, h, ref mat, x + 1, y, br, ref pUL, ref pBR, MaxObjLenght);
            }
            //Scan Positions at the left
            if (_continue && x > 0 && mat[x - 1, y] == false)
            {
                _continue = floodFill4(ref bmpData, w, h, ref mat, x - 1, y, br, ref pUL, ref pBR, MaxObjLenght);
            }
            //scan positions bellow
            if (_continue && y + 1 < h && mat[x, y + 1] == false)
            {
                _continue = floodFill4(ref bmpData, w, h, ref mat, x, y + 1, br, ref pUL, ref pBR, MaxObjLenght);
            }
            //scan positions above
            if (_continue && y > 0 && mat[x, y - 1] == false)
            {
                _continue = floodFill4(ref bmpData, w, h, ref mat, x, y - 1, br, ref pUL, ref pBR, MaxObjLenght);
            }
            return _continue;
        }
        // A dark pixel ends only this branch, not the fill.
        return true;
    }
    /// <summary>
    /// Intensity-weighted centroid over the inclusive box pUL..pBR. When every pixel is zero, pX
    /// and pY stay unchanged.
    /// </summary>
    unsafe private void  MassCenter(ref double pX, ref double pY, ref BitmapData bmpData, int w, int h, ref Point pUL, ref Point pBR)
    {
        int x = 0, y = 0;
        double PositionX = 0, PositionY = 0, TotalBright = 0;

        double xAcum, yAcum;
        int rgb;
        Byte* p = (Byte*)(void*)bmpData.Scan0;
        int bmpStride = bmpData.Stride;
        PixelFormat Format = bmpData.PixelFormat;
        
        //To find X
        for (x = pUL.X; x <= pBR.X; x++)
        {
            xAcum = 0;
            for (y = pUL.Y; y <= pBR.Y; y++)
            {
                rgb = p[bmpData.Stride * y + x * 3]; 
                xAcum += rgb;
            }
            TotalBright +=  xAcum;
            PositionX += x * xAcum;
        }
        //To find Y
        for (y = pUL.Y; y <= pBR.Y; y++)
        {
            yAcum = 0;
            for (x = pUL.X; x <= pBR.X; x++)
            {
                rgb =  p[bmpData.Stride * y + x * 3]; 
                yAcum += rgb;
            }
            PositionY += y * yAcum;
        }
        if (TotalBright > 0)
        {
            pX = PositionX / TotalBright;
            pY = PositionY / TotalBright;
        }
    }
    
    //helpers
	private RectangleF FindCircleRect(float x, float y, float Rad)
	{
		return new RectangleF(x - Rad, y - Rad, Rad * 2, Rad * 2);
	}
}
}
