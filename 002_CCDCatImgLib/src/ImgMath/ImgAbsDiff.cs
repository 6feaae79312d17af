using System;
using System.Drawing;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.ImgMath
{
	/// <summary>
	/// Absolute difference between two images.
	/// </summary>
	public class ImgAbsDiff : IFilter
	{
		RGBImage img;
		float porcent;
		float porcentI;
		public float Porcent
		{
			set
			{
				porcent = value;
				porcentI = 1f-porcent;
			}
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgAbsDiff"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		public ImgAbsDiff( RGBImage image )
		{
			img = image;
			porcent=1f;
			porcentI = 0;
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgAbsDiff"/> class.
		/// </summary>
		/// <param name="image">The RGBImage.</param>
		/// <param name="amount">The amount for operation.</param>
		public ImgAbsDiff( RGBImage image,float amount)
		{
			img = image;
			porcent = amount;
			porcentI = 1f-amount;
		}
		/// <summary>
		/// Applies the absolute difference to the specified image.
		/// </summary>
		/// <param name="srcImg">Source image - background image.</param>
		/// <param name="rect">The rect.</param>
		/// <returns></returns>
		public RGBImage Apply(RGBImage srcImg,Rectangle rect)
		{
			int colorplanes = srcImg.ColorPlanes;
			// A source wider or taller than rect is cropped to it; one of rect's size is read whole.
			RGBImage dstImg;
			dstImg = new RGBImage(rect.Width,rect.Height,colorplanes);
			RGBImage cImg;
			if (srcImg.Width > rect.Width || srcImg.Height > rect.Height)
				cImg = (RGBImage)srcImg.Clone(rect);
			else
				cImg = (RGBImage)srcImg.Clone();
			// The operand is cropped to the same rect on every call, so it must cover that
			// rectangle.
			RGBImage tImg = (RGBImage)img.Clone( rect );
			int height = rect.Height;
			int width = rect.Width;
			uint pixel=0;

			// One running index walks the interleaved samples of both copies, so both need
			// colorplanes values per pixel in the same layout.
			for (uint y=0;y<height;y++)
			{
				for (uint x=0;x<width;x++)
				{
					for (int i=0;i<colorplanes;i++)
					{
						float val = cImg.Data[pixel];
						// The result is blended with the source. With val 0.6, operand 0.2 and
						// Porcent 0.5: |0.6-0.2|*0.5 + 0.6*0.5 = 0.5.
						val = Math.Abs(val - tImg.Data[pixel])*porcent+val*porcentI;  //absolute difference value
						dstImg.Data[pixel]=val;
						pixel++;
						
					}
				}
			}
			// Only the working copies are disposed; the returned image belongs to the caller.
			cImg.Dispose();
			tImg.Dispose();
			return dstImg;
		}
		public RGBImage Apply(RGBImage img)
		{
			return Apply(img,new Rectangle(0,0,img.Width,img.Height));
		}
	}
}
