using System.Drawing;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.ImgMath
{
	/// <summary>
	/// Sum of two images offset by one.
	/// </summary>
	public class ImgSubstract : IFilter
	{
		RGBImage img;
		float porcent;
		float porcentI;
		/// <summary>
		/// Write-only. It stores the weight and its complement, which always sum to 1.
		/// </summary>
		public float Porcent
		{
			set
			{
				porcent = value;
				porcentI = 1f-porcent;
			}
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgSubstract"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		public ImgSubstract( RGBImage image )
		{
			img = image;
			porcent=1f;
			porcentI = 0;
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgSubstract"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		/// <param name="amount">The amount.</param>
		public ImgSubstract( RGBImage image,float amount)
		{
			img = image;
			porcent = amount;
			porcentI = 1f-amount;
		}
		/// <summary>
		/// Applies the operation to the specified image.
		/// </summary>
		/// <param name="srcImg">Source image - background image.</param>
		/// <param name="rect">The rect.</param>
		/// <returns></returns>
		public RGBImage Apply(RGBImage srcImg,Rectangle rect)
		{
			int colorplanes = srcImg.ColorPlanes;
			RGBImage dstImg;
			dstImg = new RGBImage(rect.Width,rect.Height,colorplanes);
			RGBImage cImg;
			if (srcImg.Width > rect.Width || srcImg.Height > rect.Height)
				cImg = (RGBImage)srcImg.Clone(rect);
			else
				cImg = (RGBImage)srcImg.Clone();
			// The operand is cropped to rect, so its index matches the source's index.
			RGBImage tImg = (RGBImage)img.Clone( rect );
			int height = rect.Height;
			int width = rect.Width;
			uint pixel=0;

			for (uint y=0;y<height;y++)
			{
				for (uint x=0;x<width;x++)
				{
					for (int i=0;i<colorplanes;i++)
					{
						float val = cImg.Data[pixel];
						// val + t - 1 equals val - (1 - t), which subtracts the operand's
						// complement. With val 0.6, t 0.7 and Porcent 1 the result is 0.3.
						val = (val+tImg.Data[pixel]-1)*porcent+val*porcentI;
						dstImg.Data[pixel]=val;
						pixel++;
						
					}
				}
			}
			// Only the working copies are disposed; the result belongs to the caller.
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
