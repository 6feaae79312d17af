/*
 * Takes, for each sample, the minimum of four shifted copies of the image at half-pixel
 * resolution. Apply enlarges the region copy to twice its size bilinearly. It compares rows
 * y-ShiftUp and y-ShiftDown and columns x-ShiftLeft and x-ShiftRight of that enlargement, then
 * scales the result back to the region's size.
 */
namespace CCDCatImgLib.Filters
{
using System;

	public class Shift : IFilter
	{
		int shiftup;
		int shiftdown;
		int shiftleft;
		int shiftright;
		/// <summary>
		/// Shifts count pixels of the doubled image, so 1 moves by half an original pixel.
		/// </summary>
		public int ShiftUp { set { shiftup = value; } }
		public int ShiftDown { set { shiftdown = value; } }
		public int ShiftLeft { set { shiftleft = value; } }
		public int ShiftRight { set { shiftright = value; } }

		public Shift()
		{
			shiftup = 0;
			shiftdown = 0;
			shiftleft = 0;
			shiftright = 0;
		}

		public RGBImage Apply(RGBImage srcImg, System.Drawing.Rectangle rect)
		{
			RGBImage tmppre;
			if(rect.Width == srcImg.Width && rect.Height == srcImg.Height) tmppre = (RGBImage)srcImg.Clone();
			else tmppre = (RGBImage)srcImg.Clone(rect);

			int wx = tmppre.Width*2;
			int wy = tmppre.Height*2;
			Resize resize = new Resize(wx,wy); resize.Method = InterpolationMethod.Bilinear;
			RGBImage tmp = resize.Apply(tmppre);

			// Reads come from this copy while results go into tmp, so earlier results never feed
			// later minima.
			RGBImage img = (RGBImage)tmp.Clone();
			int tmpstride = img.Stride;
			float a,b,c,d;
			int index; 
			index = 0;
			for (int y = 0; y < wy; y++)
			{
				for (int x = 0; x < wx; x++)
				{
					// for each pixel color plane
					for (int p = 0; p < tmp.ColorPlanes; p++)
					{

						int row = y - shiftup; int col = x;
						// A position past the edge counts as 1 and changes the minimum only where
						// the in-range samples exceed 1.
						if ((row >= 0) && (row < wy)) c = img.Data[row * tmpstride + col*tmp.ColorPlanes + p];
						else c = 1;
						row = y - shiftdown; col = x;
						if ((row >= 0) && (row < wy)) d = img.Data[row * tmpstride + col*tmp.ColorPlanes + p];
						else d =1;
						row = y; col = x-shiftleft;
						if ((col >= 0) && (col < wx)) a = img.Data[row * tmpstride + col*tmp.ColorPlanes + p];
						else a = 1;
						row = y; col = x-shiftright;
						if ((col >= 0) && (col < wx)) b = img.Data[row * tmpstride + col*tmp.ColorPlanes + p];
						else b = 1;

						tmp.Data[index] = Math.Min(a,Math.Min(b,Math.Min(c,d)));

						index++;
					}
				}
			}
			tmppre.Dispose();
			Resize resize2 = new Resize(wx/2,wy/2); resize2.Method = InterpolationMethod.Bilinear;
			return resize2.Apply(tmp);
		}

		public RGBImage Apply(RGBImage srcImg)
		{
			return Apply(srcImg, new System.Drawing.Rectangle(0, 0, srcImg.Width, srcImg.Height));
		}
	}
}
