using System;
using System.Collections.Generic;
using System.Drawing;

namespace CCDCatImgLib.Imaging
{
	/// <summary>
	/// Control point of a curve, in 0..255 units: X input, Y output.
	/// </summary>
	public class ControlPoint
	{
		public int X;
		public int Y;

		public ControlPoint(int x, int y)
		{
			X = x;
			Y = y;
		}
	}

	/// <summary>
	/// Tone curve: a natural cubic spline through its control points (0..255 units); outside the
	/// first and last points it keeps their values.
	/// </summary>
	public class Splines
	{
		private List<ControlPoint> points = new List<ControlPoint>();
		private bool drawControlPoints = true;
		private bool betweenLimits = false;

		public List<ControlPoint> Points { get { return points; } }
		public bool DrawControlPoints { set { drawControlPoints = value; } }
		/// <summary>Keeps the curve's output inside 0..255.</summary>
		public bool BetweenLimits { set { betweenLimits = value; } }

		/// <summary>
		/// Fills values(i) with the curve at input i/count, on the 0..count scale.
		/// </summary>
		public void GetValues(ref float[] values, int count)
		{
			if (values == null) values = new float[count];
			Func<double, double> f = Curve();
			for (int i = 0; i < count; i++)
				values[i] = (float)(f(i * 255.0 / count) / 255.0 * count);
		}

		/// <summary>The curve as a function of x, from a copy of the points sorted by X.</summary>
		private Func<double, double> Curve()
		{
			List<ControlPoint> p = new List<ControlPoint>(points);
			p.Sort((a, b) => a.X.CompareTo(b.X));
			for (int i = p.Count - 1; i > 0; i--) if (p[i].X == p[i - 1].X) p.RemoveAt(i);
			int n = p.Count;
			// Second derivatives of the natural spline (tridiagonal system).
			double[] y2 = new double[n], u = new double[n];
			for (int i = 1; i < n - 1; i++)
			{
				double sig = (double)(p[i].X - p[i - 1].X) / (p[i + 1].X - p[i - 1].X);
				double q = sig * y2[i - 1] + 2;
				y2[i] = (sig - 1) / q;
				u[i] = (double)(p[i + 1].Y - p[i].Y) / (p[i + 1].X - p[i].X) - (double)(p[i].Y - p[i - 1].Y) / (p[i].X - p[i - 1].X);
				u[i] = (6 * u[i] / (p[i + 1].X - p[i - 1].X) - sig * u[i - 1]) / q;
			}
			for (int k = n - 2; k >= 0; k--) y2[k] = y2[k] * y2[k + 1] + u[k];
			return x =>
			{
				double y;
				if (n == 0) y = x;
				else if (x <= p[0].X) y = p[0].Y;
				else if (x >= p[n - 1].X) y = p[n - 1].Y;
				else
				{
					int k = 1;
					while (p[k].X < x) k++;
					double h = p[k].X - p[k - 1].X, a = (p[k].X - x) / h, b = (x - p[k - 1].X) / h;
					y = a * p[k - 1].Y + b * p[k].Y + ((a * a * a - a) * y2[k - 1] + (b * b * b - b) * y2[k]) * h * h / 6;
				}
				return betweenLimits ? Math.Max(0, Math.Min(255, y)) : y;
			};
		}

		/// <summary>Draws the curve (and its points) on a width x height area, 255 at the top.</summary>
		public void GetGraph(Graphics g, int width, int height)
		{
			Func<double, double> f = Curve();
			PointF[] line = new PointF[width + 1];
			for (int x = 0; x <= width; x++)
				line[x] = new PointF(x, (float)(height - f(x * 255.0 / width) * height / 255));
			using (Pen pen = new Pen(Color.White))
				g.DrawLines(pen, line);
			if (drawControlPoints)
				foreach (ControlPoint c in points)
					g.DrawRectangle(Pens.Yellow, c.X * width / 255 - 2, height - c.Y * height / 255 - 2, 4, 4);
		}

		/// <summary>Index of the point at x, y (within 3 units), or -1.</summary>
		public int findPoint(int x, int y)
		{
			return points.FindIndex(c => Math.Abs(c.X - x) <= 3 && Math.Abs(c.Y - y) <= 3);
		}
	}
}
