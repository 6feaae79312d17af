using System;
using System.Drawing;

namespace CCDCatImgLib
{
	/// <summary>
	/// Star position with sub-pixel coordinates.
	/// </summary>
	public class FloatPoint
	{
		public float X;
		public float Y;

		public FloatPoint(float x, float y)
		{
			X = x;
			Y = y;
		}
	}

	/// <summary>
	/// Image used to align and stack frames. Built from an image it works on that image's own
	/// pixel buffer; the arithmetic is element-wise and not clamped.
	/// </summary>
	public class RGBRegiStak : RGBImage
	{
		private int frames;
		private float[] mean;
		private float[] sigma;

		public int Frames { set { frames = value; } }

		public RGBRegiStak()
		{
		}

		public RGBRegiStak(RGBImage img)
		{
			Share(img);
		}

		public RGBRegiStak(int width, int height, int colorPlanes) : base(width, height, colorPlanes)
		{
		}

		public void FROMRGBImage(RGBImage img)
		{
			Share(img);
		}

		/// <summary>A plain RGBImage copy of this image.</summary>
		public RGBImage ToRGBImage()
		{
			RGBImage img = new RGBImage(Width, Height, ColorPlanes);
			img.Depth = Depth;
			Array.Copy(Data, img.Data, Data.Length);
			return img;
		}

		/// <summary>Copies src in at offset p, clipped; a negative offset cuts a window out of src.</summary>
		public void DrawImage(RGBImage src, Point p)
		{
			int planes = Math.Min(ColorPlanes, src.ColorPlanes);
			for (int y = Math.Max(0, p.Y); y < Math.Min(Height, src.Height + p.Y); y++)
				for (int x = Math.Max(0, p.X); x < Math.Min(Width, src.Width + p.X); x++)
					for (int c = 0; c < planes; c++)
						Data[IndexOf(x, y, c)] = src.Data[src.IndexOf(x - p.X, y - p.Y, c)];
		}

		/// <summary>
		/// Rotates src by angle (degrees) and shifts it so that the midpoint of its stars lands on
		/// the midpoint of the reference stars.
		/// </summary>
		public void DrawImage(RGBImage src, double angle, FloatPoint[] srcStars, FloatPoint[] dstStars)
		{
			Filters.Rotate rotate = new Filters.Rotate((float)angle, Filters.InterpolationMethod.Bilinear, true);
			RGBImage rot = rotate.Apply(src);
			// Rotate(angle) maps a point s to c + R(-angle)(s - c), c being the centre of the pixel grid; y
			// points down, so the frame's star line (slope angle a) turns to a - angle: FRRegistration.vb
			// passes the frame's angle less the reference's.
			double a = -angle * Math.PI / 180, cx = (src.Width - 1) / 2.0, cy = (src.Height - 1) / 2.0;
			double sx = (srcStars[0].X + srcStars[1].X) / 2 - cx, sy = (srcStars[0].Y + srcStars[1].Y) / 2 - cy;
			double rx = cx + Math.Cos(a) * sx - Math.Sin(a) * sy, ry = cy + Math.Sin(a) * sx + Math.Cos(a) * sy;
			double dx = (dstStars[0].X + dstStars[1].X) / 2 - rx, dy = (dstStars[0].Y + dstStars[1].Y) / 2 - ry;
			DrawImage(rot, new Point((int)Math.Round(dx), (int)Math.Round(dy)));
			rot.Dispose();
		}

		public void Add(RGBImage img)
		{
			for (int i = 0; i < Data.Length; i++) Data[i] += img.Data[i];
		}

		public void Sub(RGBImage img)
		{
			for (int i = 0; i < Data.Length; i++) Data[i] -= img.Data[i];
		}

		public void Mul(float k)
		{
			for (int i = 0; i < Data.Length; i++) Data[i] *= k;
		}

		public void Div(float k)
		{
			for (int i = 0; i < Data.Length; i++) Data[i] /= k;
		}

		public void Div(RGBImage img)
		{
			for (int i = 0; i < Data.Length; i++) Data[i] /= img.Data[i];
		}

		/// <summary>Divides each plane by its own divisor.</summary>
		public void Div(float[] k)
		{
			for (int i = 0; i < Data.Length; i++) Data[i] /= k[i % ColorPlanes];
		}

		/// <summary>Takes the mean from the sum the stack holds, then empties the stack.</summary>
		public void SigmaInit()
		{
			mean = new float[Data.Length];
			sigma = new float[Data.Length];
			for (int i = 0; i < Data.Length; i++)
			{
				mean[i] = Data[i] / frames;
				Data[i] = 0;
			}
		}

		public void SigmaAdd(RGBImage img)
		{
			for (int i = 0; i < Data.Length; i++)
			{
				float d = img.Data[i] - mean[i];
				sigma[i] += d * d;
			}
		}

		public void CalcSigma()
		{
			for (int i = 0; i < Data.Length; i++) sigma[i] = (float)Math.Sqrt(sigma[i] / frames);
		}

		/// <summary>Adds a frame, with each value further than k sigma from the mean replaced by the mean.</summary>
		public void SigmaClip(RGBImage img, float k, int frame)
		{
			for (int i = 0; i < Data.Length; i++)
				Data[i] += Math.Abs(img.Data[i] - mean[i]) > k * sigma[i] ? mean[i] : img.Data[i];
		}

		/// <summary>Leaves the clipped mean in the image.</summary>
		public void SigmaEnd()
		{
			Div(frames);
			mean = null;
			sigma = null;
		}
	}
}
