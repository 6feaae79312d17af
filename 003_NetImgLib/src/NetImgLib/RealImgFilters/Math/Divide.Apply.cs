using NetImgLib.Imaging;

namespace NetImgLib.RealImgFilters.Math
{
	public sealed partial class Divide
	{
		/// <summary>
		/// Divides the overlay image by Rn, Gn, Bn (R only for grey images), blended by Percent
		/// like Apply(img). With the sum of n images and Rn = Gn = Bn = n this gives their mean.
		/// The overlay is changed and returned.
		/// </summary>
		public RealRGBImage Apply(float Rn, float Gn, float Bn)
		{
			RealRGBImage img = this.overlayImage;
			for(int i = 0; i < img.Height;i++)
			{
				for(int j = 0; j < img.Width;j++)
				{
					img.DataR[i,j] = (this.percentI * img.DataR[i,j]) + this.percent * (img.DataR[i,j] / Rn);
					if(!img.IsGrey)
					{
						img.DataG[i,j] = (this.percentI * img.DataG[i,j]) + this.percent * (img.DataG[i,j] / Gn);
						img.DataB[i,j] = (this.percentI * img.DataB[i,j]) + this.percent * (img.DataB[i,j] / Bn);
					}
				}
			}
			return img;
		}
	}
}
