/*
 * Converts pixel positions in an image into sky coordinates, using a table of reference stars with
 * known positions. It also holds a second table for stars detected in the image. Right ascension
 * (AR) is handled in hours and declination (DC) in degrees. Both CalcMat overloads read the AR,
 * DC, LocalX and LocalY cells of KnownStarsData, so those cells must hold doubles before either is
 * called. The first overload interpolates across the first three rows only. The second fits a
 * linear plate model to every row by least squares and then inverts a tangent-plane projection.
 */
using System;
using System.Data;

namespace Astrometry
{
	///  Astrómertía  ///
public class AstrometryData
    {
    /// <summary>
    /// Thrown by the least-squares CalcMat when KnownStarsData holds fewer than three rows.
    /// </summary>
    private const string MSG_NOTENOUGHTSTARS = "El algoritmo de astrometría necesita tres estrellas.";
    /// <summary>
    /// Thrown by both CalcMat overloads when their system determinant is zero; the second overload
    /// also throws it when the determinant is NaN.
    /// </summary>
    private const string MSG_CERODETERMINANT = "El deteminante de la matrz de cáculo es cero.";
    /// <summary>
    /// One row per detected light source; the constructor sets the column layout.
    /// </summary>
    private DataTable _FoundStars;
    /// <summary>
    /// Reference stars pairing catalogue AR/DC with their pixel position LocalX/LocalY.
    /// </summary>
    private DataTable _KnownStarsData;
    /// <summary>
    /// Returns the table object itself, so callers add and clear rows on it directly.
    /// </summary>
    public DataTable FoundStars
    {
            get
            {
                return this._FoundStars;
            }
    }
    public DataTable KnownStarsData
    {
        get    {
            return this._KnownStarsData;
        }
    }
    
    
    /// <summary>
    /// Builds both table schemas; both tables start with no rows.
    /// </summary>
    public AstrometryData()
	{
        //initialize internal arrays
        
        //Table for read stars known stars
         _KnownStarsData = new DataTable();
         _KnownStarsData.TableName = "KnownStars";
         // Cells are read back by these exact column names, so a renamed column must also be
         // renamed at every string lookup.
         _KnownStarsData.Columns.Add(new System.Data.DataColumn("StarName", System.Type.GetType("System.String")));
         _KnownStarsData.Columns.Add(new System.Data.DataColumn("Constallation", System.Type.GetType("System.String")));
         _KnownStarsData.Columns.Add(new System.Data.DataColumn("KeyStar", System.Type.GetType("System.String")));
         // AR in hours and DC in degrees; the second CalcMat multiplies AR by 15 to get degrees.
         _KnownStarsData.Columns.Add(new System.Data.DataColumn("AR", System.Type.GetType("System.Double")));
         _KnownStarsData.Columns.Add(new System.Data.DataColumn("DC", System.Type.GetType("System.Double")));
         _KnownStarsData.Columns.Add(new System.Data.DataColumn("LocalX", System.Type.GetType("System.Double")));
         _KnownStarsData.Columns.Add(new System.Data.DataColumn("LocalY", System.Type.GetType("System.Double")));
        
        //Datatable for acumulate detected stars
        _FoundStars = new DataTable();
        _FoundStars.TableName = "FoundStars";
        // xyID is "x,y", the bounding-box midpoint written by FindStarInZone, and is used to look
        // up duplicates.
        _FoundStars.Columns.Add( new System.Data.DataColumn("xyID", System.Type.GetType("System.String")));
        _FoundStars.Columns.Add( new System.Data.DataColumn("LocalX", System.Type.GetType("System.Double")) );
        _FoundStars.Columns.Add( new System.Data.DataColumn("LocalY", System.Type.GetType("System.Double")));
        // Upper-left (pUL) and bottom-right (pBR) corners of the star's bounding box, in
        // full-scale pixels.
        _FoundStars.Columns.Add( new System.Data.DataColumn("pULX", System.Type.GetType("System.Int32")));
        _FoundStars.Columns.Add( new System.Data.DataColumn("pULY", System.Type.GetType("System.Int32")));
        _FoundStars.Columns.Add( new System.Data.DataColumn("pBRX", System.Type.GetType("System.Int32")));
        _FoundStars.Columns.Add( new System.Data.DataColumn("pBRY", System.Type.GetType("System.Int32")));
        _FoundStars.Columns.Add( new System.Data.DataColumn("Assigned", System.Type.GetType("System.Boolean")));
        _FoundStars.Columns.Add( new System.Data.DataColumn("AR", System.Type.GetType("System.Double")));
        _FoundStars.Columns.Add( new System.Data.DataColumn("DC", System.Type.GetType("System.Double")));
        // Half the larger side of the bounding box.
        _FoundStars.Columns.Add( new System.Data.DataColumn("Radious", System.Type.GetType("System.Double")));
    }
    
    /// <summary>
    /// Fits a plane through the first three known stars, one for AR and one for DC, and evaluates
    /// both at (x, y). Rows beyond the third are ignored.
    /// </summary>
    public void CalcMat(double x, double y, ref double AR, ref double DC)
    {
        double[] X = new double[3];
        double[] Y = new double[3];
        for (int i = 0; i < 3; i++)
        {
            // Reading row i throws if the table has fewer than three rows; an empty cell cannot be
            // cast to double.
            X[i] = (double)_KnownStarsData.Rows[i]["LocalX"];
            Y[i] = (double)_KnownStarsData.Rows[i]["LocalY"];
        }
        // Twice the area of the stars' triangle; each star weighs the share of it that (x, y)
        // cuts off opposite that star, so the weights sum to 1 and give each star its own value.
        double Det1 = (X[1] - X[0]) * (Y[2] - Y[0]) - (X[2] - X[0]) * (Y[1] - Y[0]);
        if (Det1 == 0)
        {
            throw new InvalidOperationException(MSG_CERODETERMINANT);
        }
        AR = 0;
        DC = 0;
        for (int i = 0; i < 3; i++)
        {
            // Example with stars at (0,0), (1,0), (0,1), so Det1 = 1, and the point (0.25,0.25):
            // the weights are 0.5, 0.25 and 0.25, which sum to 1.
            int j = (i + 1) % 3, k = (i + 2) % 3;
            double wgt = ((X[j] - x) * (Y[k] - y) - (X[k] - x) * (Y[j] - y)) / Det1;
            AR += wgt * (double)_KnownStarsData.Rows[i]["AR"];
            DC += wgt * (double)_KnownStarsData.Rows[i]["DC"];
        }
        // Folds AR into 0 up to 24 hours, e.g. -1.5 becomes 22.5 and 25.5 becomes 1.5.
        AR = AR - Math.Floor(AR / 24) * 24;
    }
    
    /// <summary>
    /// CenterRA is in hours and CenterDC in degrees; they give the tangent point of the projection.
    /// xP and yP are the pixel position to convert.
    /// </summary>
    public void CalcMat( 
                        double CenterRA,
                        double CenterDC,
                        double xP,
                        double yP,
                        ref double AR,
                        ref double DC)
    {
        // Degrees-to-radians factor.
        double rad = (2 * Math.PI) / 360;
        int i ;
        int npos =_KnownStarsData.Rows.Count;
        double[] X = new double[npos];
        double[] Y = new double[npos];
        double[] csi = new double[npos];
        double[] eta = new double[npos];
        double[] RA = new double[npos];
        double[] DEC = new double[npos];
        double[,] M = new double[npos ,9];
        double[] xc = new double[npos];
        double[] yc = new double[npos];
        // With F = 1, pixel coordinates enter the model unscaled.
        double F = 1; //focal longitude ;
        double a0 = (CenterRA);  //ascencion recta del centro
        // Hours times 15 gives degrees, then converted to radians.
        double a = a0 * 15 * rad;  //ascencion recta del centro
        double d0 = CenterDC; // declinacion del centro
        double d = d0 * rad; //declinacion del centro
        double sind = Math.Sin(d);
        double cosd = Math.Cos(d);

        
        for (i = 0; i < _KnownStarsData.Rows.Count; i++)
        {
            RA[i] = (double)_KnownStarsData.Rows[i]["AR"] * 15 * rad;
            DEC[i] = (double)_KnownStarsData.Rows[i]["DC"] * rad;
            X[i] = (double)_KnownStarsData.Rows[i]["LocalX"];
            Y[i] = (double)_KnownStarsData.Rows[i]["LocalY"];
        }
         //We calcule the auxiliar arrarys csi and eta for each star
        for (i = 0; i < npos; i++)
        {
            double sind1 = Math.Sin(DEC[i]);
            double cosd1 = Math.Cos(DEC[i]);
            // den is the cosine of the star's angular distance from the centre. csi and eta are
            // the star's tangent-plane (standard) coordinates.
            double den = sind1 * sind + cosd1 * cosd * Math.Cos(RA[i] - a);
            csi[i] = (cosd1 * Math.Sin(RA[i] - a)) / den;
            eta[i] = (sind1 * cosd - cosd1 * sind * Math.Cos(RA[i] - a)) / den;
        }
        
        double yy1 = 0;
        double yy2 = 0;
        double yy3 = 0;
        double yy4 = 0;
        double yy5 = 0;
        double yy6 = 0;
        double sumX = 0;
        double sumY = 0;

        // Accumulates the sums of the normal equations: Σx², Σy², Σxy, Σx and Σy. It also sums the
        // residual eta − Y/F, and that residual times X and times Y.
        for (i = 0; i < npos; i++)
		{
			M[i , 0] = X[i] * X[i];
			yy1 = yy1 + M[i , 0];
			M[i , 1] = Y[i] * Y[i];
			yy2 = yy2 + M[i, 1];
			M[i , 2] = X[i] * Y[i];
			yy3 = yy3 + M[i , 2];
			M[i, 6] = eta[i] - Y[i] / F;
			yy4 = yy4 + M[i , 6];
			M[i , 7] = M[i , 6] * X[i];
			yy5 = yy5 + M[i, 7];
			M[i , 8] = M[i , 6] * Y[i];
			yy6 = yy6 + M[i , 8];
			sumX = sumX + X[i];
			sumY = sumY + Y[i];
		}
		
		// Cramer's rule on the 3x3 normal equations. Det1 is zero when the stars are collinear or
		// fewer than three, and that case is reported as an error.
		if (npos < 3)
		{
			throw new InvalidOperationException(MSG_NOTENOUGHTSTARS);
		}
		// Determinant of [[Σx², Σxy, Σx], [Σxy, Σy², Σy], [Σx, Σy, n]].
		double Det1 = yy1 * (yy2 * npos - sumY * sumY) - yy3 * (yy3 * npos - sumX * sumY) + sumX * (yy3 * sumY - sumX * yy2);
		if (Det1 == 0 || double.IsNaN(Det1))
		{
			throw new InvalidOperationException(MSG_CERODETERMINANT);
		}
		// Cramer's rule for eta − y/F ≈ yyx1·x + yyx2·y + yyx3. Each numerator replaces one column
		// with the residual sums (yy5, yy6, yy4).
		double yyx1 = yy5 * (yy2 * npos - sumY * sumY) - yy3 * (yy6 * npos - yy4 * sumY) + sumX * (yy6 * sumY - yy4 * yy2);
		double yyx2 = yy1 * (yy6 * npos - yy4 * sumY) - yy5 * (yy3 * npos - sumX * sumY) + sumX * (yy3 * yy4 - sumX * yy6);
		double yyx3 = yy1 * (yy2 * yy4 - sumY * yy6) - yy3 * (yy3 * yy4 - sumX * yy6) + yy5 * (yy3 * sumY - sumX * yy2);
		yyx1 = yyx1 / Det1;
		yyx2 = yyx2 / Det1;
		yyx3 = yyx3 / Det1;
		double yyy1 = 0;
		double yyy2 = 0;
		double yyy3 = 0;
		for (i = 0; i < npos; i++)
		{
			// Same fit for csi − X/F, giving the coefficients y2x1..y2x3.
			M[i , 3] = csi[i] - X[i] / F;
			yyy1 = yyy1 + M[i , 3];
			M[i , 4] = M[i, 3] * X[i];
			yyy2 = yyy2 + M[i , 4];
			M[i , 5] = M[i, 3] * Y[i];
			yyy3 = yyy3 + M[i , 5];
		}
        
		double y2x1 = yyy2 * (yy2 * npos - sumY * sumY) - yy3 * (yyy3 * npos - yyy1 * sumY) + sumX * (yyy3 * sumY - yyy1 * yy2);
		double y2x2 = yy1 * (yyy3 * npos - yyy1 * sumY) - yyy2 * (yy3 * npos - sumX * sumY) + sumX * (yy3 * yyy1 - sumX * yyy3);
		double y2x3 = yy1 * (yy2 * yyy1 - sumY * yyy3) - yy3 * (yy3 * yyy1 - sumX * yyy3) + yyy2 * (yy3 * sumY - sumX * yy2);
		y2x1 = y2x1 / Det1;
		y2x2 = y2x2 / Det1;
		y2x3 = y2x3 / Det1;
		double err = 0;
		double errX = 0;
		double errY = 0;

		for (i = 0; i < npos; i++)
		{
			xc[i] = X[i] - F * (csi[i] - (y2x1 * X[i] + y2x2 * Y[i] + y2x3));
			yc[i] = Y[i] - F * (eta[i] - (yyx1 * X[i] + yyx2 * Y[i] + yyx3));
			errX = errX + Math.Pow(xc[i], 2);
			errY = errY + Math.Pow(yc[i], 2);
			err = err + Math.Pow(xc[i], 2) + Math.Pow(yc[i], 2);
		}

		double Despx = Math.Sqrt(errX / (npos - 3)); // In radians
		double Despy = Math.Sqrt(errY / (npos - 3)); // In radians
		double DTY = Math.Sqrt(err / (npos - 3));
		// input xP and y P
		double xx = xP;
		double yy = yP;
		// The fitted model maps the target pixel to standard coordinates: x1 for csi and y1 for
		// eta.
		double x1 = y2x1 * xx + y2x2 * yy + y2x3 + xx / F;
		double y1 = yyx1 * xx + yyx2 * yy + yyx3 + yy / F;
        // Inverse tangent-plane projection; t is the AR offset from the centre.
        double y = cosd - (y1 * sind);
        // uff this is coordinates transform
        double Rc = Math.Sqrt(x1 * x1 + y * y);
        double t = Math.Atan(x1 / y);

        // Atan only covers half a turn, so π is added when the denominator is negative.
        if (y < 0)
        {
            t += (2 * Math.PI) / 2;
        }

        double aa = t ;
        aa = aa + a ;
        
        // Wraps the angle into 0..2π.
        if (aa > 2 * Math.PI)
        {
            aa -= 2 * Math.PI;
        }
        if (aa < 0)
        {
            aa += 2 * Math.PI;
        }

        // Radians to hours, e.g. π gives 12.
        AR = aa / (rad * 15);
        // get the value of decl
		DC = Math.Atan((sind + (y1 * cosd)) / Rc)/rad;
    }

    }
}
