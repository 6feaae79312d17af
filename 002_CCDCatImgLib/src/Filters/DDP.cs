using System;
using System.Drawing;


namespace CCDCatImgLib.Filters
{
    /// <summary>
	/// DDP Filter
	/// </summary>
    /// This filter enhance image contrast by subtracting the original image with a smoothed one. The resulting image is then processed with Gamma Correction 
	/// were I is the original image value to be processed,M is the smoothed image value, A and B are the gamma correcgtion parameters and K a guassian constant. 
	public class DDP : IFilter
	{

        // Pixel-Radious value of GaussianBlur
        private float PixRadious;
        private float a;
        private float b;
        private float k;

        private bool colorenhance;
        
        /// <summary>
        /// Plane offsets from 0 to 2, added to pos to choose the blurred value that divides each
        /// colour when ColorEnhance is set. Defaults are 0, 2, 2.
        /// </summary>
        int crm; // color Red mask if ColorEnhance
        int cgm; // color Green mask if ColorEnhance
        int cbm; // color Blue mask if ColorEnhance

        /// <summary>
        /// Radious value of Pixels to pass on DPP algoritm.This value is 1 by default
        /// </summary>
        public float Radious
        {
            get { return PixRadious; }
            set { PixRadious = value; }
        }
        /// <summary>
        /// value of A Parameter of Gamma Correction. 10 by default.
        /// </summary>
        public float A
        {
            get { return a; }
            set { a = value; }
        }
        /// <summary>
        /// value of B Parameter of Gamma Correction. 0 by default.
        /// </summary>
        public float B
        {
            get { return b; }
            set { b = value; }
        }
        /// <summary>
        /// value of K Parameter of Gamma Correction. 1 by default.
        /// </summary>
        public float K
        {
            get { return k; }
            set { k = value; }
        }

        /// <summary>
        /// use Color Enhance Gamma Correction
        /// </summary>
        public bool ColorEnhance
        {
            get { return colorenhance; }
            set { colorenhance = value; }
        }
        public int ColorRMask
        {
            get { return crm; }
            set { crm = value; }
        }
        public int ColorGMask
        {
            get { return cgm; }
            set { cgm = value; }
        }
        public int ColorBMask
        {
            get { return cbm; }
            set { cbm = value; }
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="DDP"/> class.
        /// </summary>
        public DDP()
		{
            PixRadious = 1;
            a = 10.0f;
            b = 0.0f;
            k = 1.0f;
            colorenhance = false;
            crm = 0;
            cgm = 2;
            cbm = 2;

		}


        /// <summary>
        /// Initializes a new instance of the <see cref="DDP"/> class with the 
        /// specified Radious,K,A and B values.
        /// </summary>
        public DDP(float radious, float kValue, float aValue, float bValue)
        {
            // The arguments come in the order radius, K, A, B, which differs from the order of the
            // field assignments.
            PixRadious = radious;
            a = aValue;
            b = bValue;
            k = kValue;
            colorenhance = false;
            crm = 0;
            cgm = 2;
            cbm = 2;
        }

		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image.</param>
		/// <param name="rect">Aplied area.</param>
		/// 
		/// <returns>Resulting image.</returns>
		/// 
		public RGBImage Apply( RGBImage srcImg, Rectangle rect )
		{
            // A full-size rect clones the whole image; otherwise only rect is processed.
            RGBImage tempImg;
		
			// get dimension
			if ( ( rect.Width == srcImg.Width ) && ( rect.Height == srcImg.Height ) )
			{
				tempImg = (RGBImage) srcImg.Clone( );
			}
			else
			{
				tempImg = (RGBImage) srcImg.Clone( rect );
			}

            int Width=tempImg.Width;
            int Height=tempImg.Height;

            // Apply Gaussian Blur
            GaussianBlur gblur = new GaussianBlur(PixRadious);
            // The blur of the clone supplies M. finalImage is then overwritten in place, so it
            // serves as both the blur and the output.
            RGBImage finalImage = gblur.Apply(tempImg);

			// GaussianBlur returns null when the radius gives too wide a kernel. That null is
			// returned to the caller unchanged.
			if (finalImage != null)
			{
				int	ColorPlanes=srcImg.ColorPlanes;
				int pos=0;
				for (int y =0; y<Height; y++)
				{
					for (int x=0; x<Width; x++)
					{
						// Three planes take the colour path. Any other plane count is handled one
						// value per pixel.
						if (ColorPlanes==3) // has three color planes
						{
							if (colorenhance) // use Color enhance Gamma Correction
							{
								// Red sits at offset 2 and blue at offset 0, matching the RGB
								// index constants. The three blurred values are read before any is
								// overwritten.
								float mr = finalImage.Data[pos+crm], mg = finalImage.Data[pos+cgm], mb = finalImage.Data[pos+cbm];
								double value= b+k*(tempImg.Data[pos+RGB.R]/(mr+a));
								// For example, with a = 1, b = 0, k = 1, I = 0.6 and M = 0.2, the
								// result is 0.6 / 1.2 = 0.5.
								finalImage.Data[pos+RGB.R]	=  (float) Math.Max( 0, Math.Min( 1, value ) );
								
								value= b+k*(tempImg.Data[pos+RGB.G]/(mg+a));
								finalImage.Data[pos+RGB.G]	=  (float) Math.Max( 0, Math.Min( 1, value ) );

								value= b+k*(tempImg.Data[pos]/(mb+a));
								finalImage.Data[pos]	=  (float) Math.Max( 0, Math.Min( 1, value ) );
								// pos advances by three only after all three planes of the pixel
								// are written.
								pos+=3;
							} 
							else // use std Gamma Correction
							{
								for(int c=0;c<ColorPlanes;c++)
								{
									double value= b+k*(tempImg.Data[pos]/(finalImage.Data[pos]+a));
									finalImage.Data[pos]	=  (float) Math.Max( 0, Math.Min( 1, value ) );
									pos++;
								}
							}
						}
						else // has one color planes
						{
									double value= b+k*(tempImg.Data[pos]/(finalImage.Data[pos]+a));
									finalImage.Data[pos]	=  (float) Math.Max( 0, Math.Min( 1, value ) );
									pos++;
						}
					}
				}
			}
			// The clone is released here. finalImage belongs to the caller.
			tempImg.Dispose();
            return finalImage;
		}

		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image.</param>
		/// 
		/// <returns>Resulting image.</returns>
		/// 
		public RGBImage Apply( RGBImage srcImg )
		{
            return this.Apply(srcImg, new Rectangle(0, 0, srcImg.Width, srcImg.Height));
		}


	}
}
