using System.Drawing;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.ImgMath
{
	/// <summary>
	/// Division by an image normalized to its median.
	/// </summary>
	public class ImgNormalizeDiv : IFilter
	{
		RGBImage img;
		float porcent;
		float porcentI;
		/// <summary>
		/// Write-only. It keeps porcent and porcentI summing to 1; 0 returns the source unchanged.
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
		/// Initializes a new instance of the <see cref="ImgNormalizeDiv"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		public ImgNormalizeDiv( RGBImage image )
		{
			img = image;
			porcent=1f;
			porcentI = 0;
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgNormalizeDiv"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		/// <param name="amount">The amount.</param>
		public ImgNormalizeDiv( RGBImage image,float amount)
		{
			img = image;
			porcent = amount;
			porcentI = 1f-amount;
		}
		/// <summary>
		/// Applies the normalized division to the specified image.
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
			// The operand is divided by its own median so that typical pixels sit near 1 and the
			// source keeps its level. With a median of 0.5, an operand pixel of 0.25 becomes 0.5
			// and a source value of 0.3 becomes 0.6.
			RGBRegiStak tImg = new RGBRegiStak((RGBImage)img.Clone( rect ));
			RGBImageStats stats = new RGBImageStats(tImg);
			tImg.Div(stats.Median);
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
						// A zero operand sample gives infinity or NaN rather than an exception.
						val = val/tImg.Data[pixel]*porcent+val*porcentI;  //quotient value
						dstImg.Data[pixel]=val;
						pixel++;
						
					}
				}
			}
			// Both the source copy and the scaled operand are released; dstImg goes to the caller.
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
