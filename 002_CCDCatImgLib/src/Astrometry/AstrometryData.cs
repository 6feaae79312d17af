/*
 * Keeps two tables: known catalogue stars with RA, declination and image position, and spots
 * detected in an image. CalcMat turns an image position into RA and declination using only the
 * known-star table, which callers must fill first. The first overload fits an exact linear map
 * through the first three known stars. The second runs a least-squares fit of every known star
 * around a given center, using the gnomonic projection.
 */
using System;
using System.Data;
using System.Windows.Forms;
using CCDCatImgLib.Math3D;

namespace CCDCatImgLib.Astrometry
{
	public class AstrometryData
	{
		/// <summary>
		/// Spanish messages for fewer than three known stars and for a zero determinant; the first
		/// overload returns them through Message and the second throws them.
		/// </summary>
		const string MSG_NOTENOUGHTSTARS = "El algoritmo de astrometría necesita tres estrellas.";
		const string MSG_CERODETERMINANT = "El deteminante de la matrz de cáculo es cero.";

		DataTable _FoundStars;
		public DataTable FoundStars
		{
			get { return _FoundStars; }
		}

		DataTable _KnownStarsData;
		public DataTable KnownStarsData
		{
			get { return _KnownStarsData; }
		}

		public AstrometryData()
		{
			_KnownStarsData = new DataTable();
			_KnownStarsData.TableName = "KnownStars";
			// AR holds hours and DC degrees, as both CalcMat overloads multiply AR by 15 to get
			// degrees. The (double) casts there need every row to hold a value, since a DBNull
			// cell throws InvalidCastException.
			_KnownStarsData.Columns.Add(new DataColumn("StarName", Type.GetType("System.String")));
			_KnownStarsData.Columns.Add(new DataColumn("Constallation", Type.GetType("System.String")));
			_KnownStarsData.Columns.Add(new DataColumn("KeyStar", Type.GetType("System.String")));
			_KnownStarsData.Columns.Add(new DataColumn("AR", Type.GetType("System.Double")));
			_KnownStarsData.Columns.Add(new DataColumn("DC", Type.GetType("System.Double")));
			_KnownStarsData.Columns.Add(new DataColumn("LocalX", Type.GetType("System.Double")));
			_KnownStarsData.Columns.Add(new DataColumn("LocalY", Type.GetType("System.Double")));

			_FoundStars = new DataTable();
			_FoundStars.TableName = "FoundStars";
			_FoundStars.Columns.Add(new DataColumn("xyID", Type.GetType("System.String")));
			_FoundStars.Columns.Add(new DataColumn("LocalX", Type.GetType("System.Double")));
			_FoundStars.Columns.Add(new DataColumn("LocalY", Type.GetType("System.Double")));
			_FoundStars.Columns.Add(new DataColumn("pULX", Type.GetType("System.Int32")));
			_FoundStars.Columns.Add(new DataColumn("pULY", Type.GetType("System.Int32")));
			_FoundStars.Columns.Add(new DataColumn("pBRX", Type.GetType("System.Int32")));
			_FoundStars.Columns.Add(new DataColumn("pBRY", Type.GetType("System.Int32")));
			_FoundStars.Columns.Add(new DataColumn("Assigned", Type.GetType("System.Boolean")));
			_FoundStars.Columns.Add(new DataColumn("AR", Type.GetType("System.Double")));
			_FoundStars.Columns.Add(new DataColumn("DC", Type.GetType("System.Double")));
			_FoundStars.Columns.Add(new DataColumn("Radious", Type.GetType("System.Double")));

		}
		/// <summary>
		/// Solves two 3x3 systems with the same matrix, so AR = a x + b y + c and DC = d x + e y +
		/// f pass exactly through known rows 0 to 2; any further rows are ignored. Returns false
		/// with Message set on failure.
		/// </summary>
		public bool CalcMat(double x, double y, ref double AR, ref double DC, ref string Message)
		{
			if (_KnownStarsData.Rows.Count < 3)
			{
				Message = MSG_NOTENOUGHTSTARS;
				return false;
			}
			Matrix3D M = new Matrix3D((double)_KnownStarsData.Rows[0]["LocalX"],
				(double)_KnownStarsData.Rows[0]["LocalY"], 1,
				(double)_KnownStarsData.Rows[1]["LocalX"],
				(double)_KnownStarsData.Rows[1]["LocalY"], 1,
				(double)_KnownStarsData.Rows[2]["LocalX"],
				(double)_KnownStarsData.Rows[2]["LocalY"], 1);

			// Exact zero test: three collinear image points give a singular matrix.
			if (M.Determinant() == 0)
			{
				Message = MSG_CERODETERMINANT;
				return false;
			}

			Point3D ValueMat = new Point3D((double)_KnownStarsData.Rows[0]["AR"],
											(double)_KnownStarsData.Rows[1]["AR"],
											(double)_KnownStarsData.Rows[2]["AR"]);

			LinealEquation system = new LinealEquation();
			system.M = M;
			system.Values = ValueMat;
			Point3D Results = system.Solution();

			// The same system object is reused with the same matrix and only the right-hand side
			// switched to the declinations.
			ValueMat.Asign(new Point3D((double)_KnownStarsData.Rows[0]["DC"],
									   (double)_KnownStarsData.Rows[1]["DC"],
									   (double)_KnownStarsData.Rows[2]["DC"]));

			system.Values = ValueMat;
			Point3D ResultsY = system.Solution();

			AR = Results.X * x + Results.Y * y + Results.Z;
			DC = ResultsY.X * x + ResultsY.Y * y + ResultsY.Z;
			// Folds AR into 0 up to 24 hours, e.g. -1.5 becomes 22.5 and 25.5 becomes 1.5.
			AR = AR - Math.Floor(AR / 24) * 24;
			Message = "";
			return true;
		}
		/// <summary>
		/// CenterRA in hours and CenterDC in degrees set the projection center; xP, yP is the image
		/// point to convert, giving AR in hours and DC in degrees.
		/// </summary>
		public void CalcMat(double CenterRA, double CenterDC, double xP, double yP,
			ref double AR, ref double DC)
		{
			double deg2rad = Math.PI / 180;
			int numSt = _KnownStarsData.Rows.Count;
			double[] X = new double[numSt];
			double[] Y = new double[numSt];
			double[] x_GC = new double[numSt];
			double[] y_GC = new double[numSt];
			double[] ra_GC = new double[numSt];
			double[] dec_GC = new double[numSt];
			double[,] ss = new double[numSt, 9];
			double[] VPx = new double[numSt];
			double[] VPy = new double[numSt];

			double ppffl = 1.0;
			double raref = CenterRA;  // coordenadas centro
			double ref1 = raref * 15.0 * deg2rad;
			double decref = CenterDC; // coordenadas Centro
			double ref2 = decref * deg2rad;
			double sin_ref = Math.Sin(ref2);
			double cos_ref = Math.Cos(ref2);
			int i;
			for (i = 0; i < _KnownStarsData.Rows.Count; i++)
			{
				ra_GC[i] = (double)_KnownStarsData.Rows[i]["AR"] * 15 * deg2rad;
				dec_GC[i] = (double)_KnownStarsData.Rows[i]["DC"] * deg2rad;
				X[i] = (double)_KnownStarsData.Rows[i]["LocalX"];
				Y[i] = (double)_KnownStarsData.Rows[i]["LocalY"];
			}
			for (i = 0; i < numSt; i++)
			{
				double sin_dec = Math.Sin(dec_GC[i]);
				double cos_dec = Math.Cos(dec_GC[i]);
				double cos_rara = Math.Cos(ra_GC[i] - ref1);
				// Cosine of each star's angular distance from the center; dividing by it gives the
				// projected standard coordinates x_GC, y_GC.
				double ang_sep = sin_dec * sin_ref + cos_dec * cos_ref * cos_rara;
				x_GC[i] = cos_dec * Math.Sin(ra_GC[i] - ref1) / ang_sep;
				y_GC[i] = (sin_dec * cos_ref -
					cos_dec * sin_ref * cos_rara) / ang_sep;
			}

			double[] u = new double[4];
			double[] v = new double[4];
			double det;
			double sum_x2 = 0.0;
			double sum_y2 = 0.0;
			double sum_xy = 0.0;
			double sum_A = 0.0;
			double sum_xxi = 0.0;
			double sum_yxi = 0.0;
			double sum_ex = 0.0;
			double sum_ey = 0.0;

			for (i = 0; i < numSt; i++)
			{
				sum_ex += X[i];
				sum_ey += Y[i];
				ss[i, 0] = X[i] * X[i];
				sum_x2 += ss[i, 0];
				ss[i, 1] = Y[i] * Y[i];
				sum_y2 += ss[i, 1];
				ss[i, 2] = X[i] * Y[i];
				sum_xy += ss[i, 2];

				// The fit target is the gap between projected and image coordinates; v then gives
				// y_GC ≈ Y + v0 X + v1 Y + v2.
				ss[i, 6] = y_GC[i] - Y[i] / ppffl;
				sum_A += ss[i, 6];
				ss[i, 7] = ss[i, 6] * X[i];
				sum_xxi += ss[i, 7];
				ss[i, 8] = ss[i, 6] * Y[i];
				sum_yxi += ss[i, 8];
			}

			// Determinant of the 3x3 normal equations [[Sxx, Sxy, Sx], [Sxy, Syy, Sy], [Sx, Sy,
			// n]]; it is shared by both axes and becomes zero when all stars are collinear, which is
			// reported as an error, as are fewer than three stars.
			det = sum_x2 * (sum_y2 * numSt - sum_ey * sum_ey) -
				sum_xy * (sum_xy * numSt - sum_ex * sum_ey) +
				sum_ex * (sum_xy * sum_ey - sum_ex * sum_y2);
			// Counts below three are only rejected after det is formed; with no stars every sum
			// stays zero.
			if (numSt < 3)
			{
				throw new InvalidOperationException(MSG_NOTENOUGHTSTARS);
			}
			if (det == 0 || double.IsNaN(det))
			{
				throw new InvalidOperationException(MSG_CERODETERMINANT);
			}
			// Cramer's rule on the normal equations for the y axis; the x axis below shares det
			// because both use the same X, Y design.
			v[0] = sum_xxi * (sum_y2 * numSt - sum_ey * sum_ey) -
				sum_xy * (sum_yxi * numSt - sum_A * sum_ey) +
				sum_ex * (sum_yxi * sum_ey - sum_A * sum_y2);
			v[1] = sum_x2 * (sum_yxi * numSt - sum_A * sum_ey) -
				sum_xxi * (sum_xy * numSt - sum_ex * sum_ey) +
				sum_ex * (sum_xy * sum_A - sum_ex * sum_yxi);
			v[2] = sum_x2 * (sum_y2 * sum_A - sum_ey * sum_yxi) -
				sum_xy * (sum_xy * sum_A - sum_ex * sum_yxi) +
				sum_xxi * (sum_xy * sum_ey - sum_ex * sum_y2);
			v[0] /= det;
			v[1] /= det;
			v[2] /= det;
			double sum_B = 0.0;
			double sum_xyi = 0.0;
			double sum_yyi = 0.0;
			for (i = 0; i < numSt; i++)
			{
				ss[i, 3] = x_GC[i] - X[i] / ppffl;
				sum_B = sum_B + ss[i, 3];
				ss[i, 4] = ss[i, 3] * X[i];
				sum_xyi += ss[i, 4];
				ss[i, 5] = ss[i, 3] * Y[i];
				sum_yyi += ss[i, 5];
			}

			u[0] = sum_xyi * (sum_y2 * numSt - sum_ey * sum_ey) -
				sum_xy * (sum_yyi * numSt - sum_B * sum_ey) +
				sum_ex * (sum_yyi * sum_ey - sum_B * sum_y2);
			u[1] = sum_x2 * (sum_yyi * numSt - sum_B * sum_ey) -
				sum_xyi * (sum_xy * numSt - sum_ex * sum_ey) +
				sum_ex * (sum_xy * sum_B - sum_ex * sum_yyi);
			u[2] = sum_x2 * (sum_y2 * sum_B - sum_ey * sum_yyi) -
				sum_xy * (sum_xy * sum_B - sum_ex * sum_yyi) +
				sum_xyi * (sum_xy * sum_ey - sum_ex * sum_y2);
			u[0] /= det;
			u[1] /= det;
			u[2] /= det;
			double xx;
			double yy;
			double resx = 0.0;
			double resy = 0.0;
			double rest = 0.0;
			for (i = 0; i < numSt; i++)
			{
				xx = u[0] * X[i] + u[1] * Y[i] + u[2];
				yy = v[0] * X[i] + v[1] * Y[i] + v[2];
				VPx[i] = X[i] - ppffl * (x_GC[i] - xx);
				VPy[i] = Y[i] - ppffl * (y_GC[i] - yy);
				resx += Math.Pow(VPx[i], 2);
				resy += Math.Pow(VPy[i], 2);
				rest = rest + Math.Pow(VPx[i], 2) + Math.Pow(VPy[i], 2);
			}
			// With exactly three stars the divisor is zero, so these spreads become NaN or
			// infinity; AR and DC below do not depend on them.
			double pdesvcx = Math.Sqrt(resx / (numSt - 3));
			double pdesvcy = Math.Sqrt(resy / (numSt - 3));
			double pdesvsx = pdesvcx / ppffl * 3600 / (deg2rad * 15 * Math.Cos(ref2));
			double pdesvsy = pdesvcy / ppffl * 3600 / deg2rad;
			double pdesvst = Math.Sqrt(rest / (numSt - 3));
			double pdesvss = pdesvst / ppffl * 3600 / deg2rad;
			// Standard coordinates of the requested point: its image position plus the fitted
			// correction on each axis.
			double px = u[0] * xP + u[1] * yP + u[2] + xP / ppffl;
			double py = v[0] * xP + v[1] * yP + v[2] + yP / ppffl;
			// u[1] is reused as the projection denominator once the x coefficients have been
			// applied.
			u[1] = cos_ref - py * sin_ref;
			double rr = Math.Sqrt(px * px + u[1] * u[1]);
			// Atan only covers half a circle; a negative denominator means the point is on the far
			// side, so π is added.
			double x1 = Math.Atan(px / u[1]);
			if (u[1] < 0.0)
				x1 += Math.PI;
			double alpha = x1 + ref1;
			// Brings RA into 0 up to 2π before turning radians into hours.
			if (alpha > 2 * Math.PI) alpha -= 2 * Math.PI;
			if (alpha < 0.0) alpha += 2 * Math.PI;
			AR = alpha / (deg2rad * 15.0);   // en horas
			double beta = Math.Atan((sin_ref + py * cos_ref) / rr);
			DC = beta / deg2rad;   // en grados
		}

	}
}
