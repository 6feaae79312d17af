using System;
using System.Drawing;
using System.Drawing.Imaging;
using NetImgLib;
using NetImgLib.Imaging;

namespace NetImgLib.RealImgFilters.Math
{
	/// <summary>
	/// Summary description for Add.
	/// </summary>
	public sealed partial class Add:NetImgLib.RealImgFilters.IRealImgFilter
	{
		private NetImgLib.Imaging.RealRGBImage overlayImage;
		private float percent;
		/// <summary>
		/// Gets or sets overlay image to be used when applying filter
		/// </summary>
		public NetImgLib.Imaging.RealRGBImage OverlayImage
		{
			get
			{
				return this.overlayImage;
			}
			set
			{
				this.overlayImage = value;
			}
		}
		/// <summary>
		/// Sets percent of overlay to be applied
		/// </summary>
		public float Percent
		{
			set
			{
				// Percent 100 keeps only the blended result; Percent 25 gives 0.75 of the original
				// plus 0.25 of (original + overlay).
				this.percentI = (100f - value)/100f;
				this.percent = value/100f;
			}
		}
		
		private float percentI;
	
		/// <summary>
		/// Default constructor.
		/// </summary>
		public Add()
		{
			this.percent = 1;
			this.percentI = 0;
		}
		/// <summary>
		/// Constructor which initializes an instance of this class with the specified parameters.
		/// </summary>
		/// <param name="overlayImage"></param>
		public Add( RealRGBImage overlayImage )
		{
			this.overlayImage = overlayImage;
			this.percent = 1;
			this.percentI = 0;
		}
		/// <summary>
		/// Constructor which initializes an instance of this class with the specified parameters.
		/// </summary>
		/// <param name="overlayImage"></param>
		public Add(Bitmap overlayImage)
		{
			this.overlayImage = new RealRGBImage();
			this.overlayImage = this.overlayImage.FromBitmap(overlayImage);
			this.percent = 1;
			this.percentI = 0;
		}
		/// <summary>
		/// Applies a filter on a specified image.
		/// </summary>
		/// <param name="img"></param>
		/// <returns></returns>
		public RealRGBImage Apply(Bitmap img)
		{
			RealRGBImage ai = new RealRGBImage();
			ai = ai.FromBitmap(img);
			return this.Apply(ai);
		}
		/// <summary>
		/// Applies a filter on a specified image.
		/// </summary>
		/// <param name="img"></param>
		/// <returns></returns>
		public RealRGBImage Apply(RealRGBImage img)
		{
			int height = img.Height;
			int width = img.Width;
			// Grey images use only the R plane. The overlay must be at least as large as img, or
			// the index goes out of range.
			if(img.IsGrey)
			{
				for(int i = 0; i < height;i++)
					for(int j = 0; j < width;j++)
					{
						img.DataR[i,j] = (this.percentI * img.DataR[i,j]) + (this.percent * (img.DataR[i,j] + this.OverlayImage.DataR[i,j]));
					}
			}
			else
			{
				for(int i = 0; i < height;i++)
				{
					for(int j = 0; j < width;j++)
					{
						img.DataR[i,j] = (this.percentI * img.DataR[i,j]) + (this.percent * (img.DataR[i,j] + this.OverlayImage.DataR[i,j]));
						img.DataG[i,j] = (this.percentI * img.DataG[i,j]) + (this.percent * (img.DataG[i,j] + this.OverlayImage.DataG[i,j]));
						img.DataB[i,j] = (this.percentI * img.DataB[i,j]) + (this.percent * (img.DataB[i,j] + this.OverlayImage.DataB[i,j]));
					}
				}
			}
			// img is changed in place and returned as well.
			return img;
		}
		/// <summary>
		/// Applies a filter on a specified image.
		/// </summary>
		/// <param name="n"></param>
		/// <returns></returns>
		public RealRGBImage Apply(float n)
		{
			return this.Apply(n, n, n);
		}
	}
}
