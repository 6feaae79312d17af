/*
 * Produces a difference image between the source and a processed copy of it. Apply copies the
 * source, either whole or cut to the rectangle. It shifts a second copy by ShiftSize on all four
 * sides when that is positive, blurs it with radius Radious, and applies BrightnessCorrection with
 * Brightness. Each output sample is (1 − Factor)·source + Factor·|source − copy|, clamped to [0,
 * 1]. Afterwards, a BrightnessCorrection with the negated Brightness is applied to the result.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Summary description for RealUnsharp.
	/// </summary>
	public class RealUnsharp : IFilter
	{
        #region Variables Privadas
        private float radious;
        private float factor;
        private int shiftsize;
        private float brightness;
        private float contrast;
        #endregion

        #region Propiedades
        public float Radious
        {
            set { radious = value; }
        }

        public float Factor
        {
            set { factor = value; }
        }

        public int ShiftSize
        {
            set { shiftsize = value; }
        }

        public float Brightness
        {
            set { brightness = value; }
        }

        public float Contrast
        {
            set { contrast = value; }
        }
        #endregion

        #region Constructores
        public RealUnsharp()
		{
			// Defaults: no shift, radius 1.5 and brightness −0.1. Factor 1 makes the output the
			// bare difference |source − copy|.
			shiftsize=0;
			factor=1;
			radious=1.5F;
			brightness = -0.1F;
			contrast=-0.9F;
		}
        #endregion

        #region Métodos Filter Interface
        public unsafe RGBImage Apply(RGBImage srcImg, Rectangle rect)
		{
			RGBImage ImgAux;
            if (rect.Width == srcImg.Width && rect.Height == srcImg.Height)
            {
                ImgAux = (RGBImage)srcImg.Clone();
            }
            else
            {
                ImgAux = (RGBImage)srcImg.Clone(rect);
            }

			int Width=ImgAux.Width;
			int Height=ImgAux.Height;
            RGBImage destImaux = new RGBImage(Width, Height, ImgAux.ColorPlanes);
            destImaux.Depth = ImgAux.Depth;
			RGBImage CopyRGB= (RGBImage)ImgAux.Clone();
			if(shiftsize>0)
			{
				Shift filtroDesp= new Shift();
				filtroDesp.ShiftDown=shiftsize;
				filtroDesp.ShiftUp=shiftsize;
				filtroDesp.ShiftLeft=shiftsize;
				filtroDesp.ShiftRight=shiftsize;
				CopyRGB=filtroDesp.Apply(CopyRGB);
			}
			GaussianBlur Blur =new GaussianBlur(radious);
			CopyRGB=Blur.Apply(CopyRGB);
			if(brightness!=0)
			{
				BrightnessCorrection bright=new CCDCatImgLib.Filters.BrightnessCorrection(brightness);
				CopyRGB=bright.Apply(CopyRGB);
			}

			
			float mp;
			#region IMG
			// mp is the share of the original, which is 0 when Factor is 1. Example with Factor
			// 0.5: source 0.5 and copy 0.35 give 0.25 + 0.075 = 0.325.
			mp=1-factor;
            int colorplanes = ImgAux.ColorPlanes;

            // fixed pins the three arrays so their pointers stay valid. The arrays are walked in
            // step, so the copy must keep the clone's sample count through the shift, blur and
            // brightness steps.
            fixed (float* ptr = &ImgAux.Data[0], destptr = &destImaux.Data[0], ptrCopy= &CopyRGB.Data[0])
            {
                float* ptrP = ptr;
                float* ptrCOP = ptrCopy;
                float* destptrP = destptr;

                uint i = 0, j = 0;
                for (int z = 0; i < Height; i++)
                {
                    for (j = 0; j < Width; j++)
                    {
                        for (int a = 0; a < colorplanes; a++, z++)
                        {
                            float val = *ptrP++;
                            float ValorCOP = *ptrCOP++;
                            float fimg = mp * val +
                                factor * Math.Abs(val - ValorCOP);

                            *destptrP++ = Math.Min(1, Math.Max(0, fimg));
                        }
                    }
                }
            }
			#endregion	
			

			// Reverses the brightness offset with the opposite value, applied to the output rather
			// than to the copy.
			if(brightness!=0)
			{
				BrightnessCorrection bright=new CCDCatImgLib.Filters.BrightnessCorrection(-brightness);
				destImaux=bright.Apply(destImaux);
			}
			ImgAux.Dispose();
			return destImaux;
        }

        public RGBImage Apply(RGBImage srcImg)
        {
            return Apply(srcImg, new Rectangle(0, 0, srcImg.Width, srcImg.Height));
        }
        #endregion

	}
}
