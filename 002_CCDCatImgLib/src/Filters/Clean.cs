/*
 * Cleans an image by mixing each sample with its distance from a blurred copy, then partly
 * restoring it towards the blur. Apply copies the source, either whole or cut to the rectangle.
 * When ApplyMinimum is set, it runs a MinMax minimum filter on a second copy. It blurs that copy
 * with GaussianBlur and combines source and blur sample by sample into a new image with the
 * source's depth. PorcentClean sets the strength of the first mix and PorcentRestore the second.
 * Inv chooses whether the restore mixes with the original sample or the cleaned one.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Summary description for Clean.
	/// </summary>
	
   
	public class Clean :IFilter
	{
        #region Variables Privadas
        private float PixRadious;
        private float porcentIClean;
        private float porcentClean;
        private float porcentRestore;
        private float porcentIRestore;
        private Rectangle pRect;
        private bool inv;
        private bool applyminimum;
        private int minimumsize;
        #endregion

        #region Propiedades
        public float Radious
        {
            set { PixRadious = value; }
            get { return PixRadious; }
        }

        /// <summary>
        /// Takes a percentage and stores both the fraction and its complement: 10 gives 0.10 and
        /// 0.90.
        /// </summary>
        public float PorcentClean
        {
            set
            {
                porcentClean = value;
                porcentIClean = (100 - porcentClean) / 100.0F;
                porcentClean /= 100.0F;
            }
        }

        public float PorcentRestore
        {
            set
            {
                porcentRestore = value;
                porcentIRestore = (100 - porcentRestore) / 100.0F;
                porcentRestore /= 100.0F;
            }
        }

        public Rectangle Area
        {
            set { pRect = value; }
            get { return pRect; }
        }

        public bool Inv
        {
            set { inv = value; }
            get { return inv; }
        }

        public bool ApplyMinimum
        {
            set { applyminimum = value; }
        }

        public int MinimumSize
        {
            set { minimumsize=value;}
        }
        #endregion

        #region Constructores
        public Clean()
		{
			PixRadious=1;
			// Goes through the setters so the complements are filled: clean 0.10/0.90 and restore
			// 0.15/0.85. applyminimum is left false.
			PorcentClean = 10;
			PorcentRestore = 15;
			inv=false;
			minimumsize=19;
		}
        #endregion

        #region Metodos Filter
        public RGBImage Apply(RGBImage srcImg, Rectangle rect)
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

            int Width = ImgAux.Width;
            int Height = ImgAux.Height;
			RGBImage CopyRGB=(RGBImage)ImgAux.Clone();
            if (applyminimum)
            {
                MinMax MIN = new MinMax(1, minimumsize, MinMax.type.Minimum);
                CopyRGB = MIN.Apply(CopyRGB);
            }
			GaussianBlur Blur =new GaussianBlur(PixRadious);
			RGBImage ImgSuavizada = Blur.Apply(CopyRGB);
            CopyRGB.Dispose();
            // When the blur yields nothing, the unfiltered copy is returned as it is.
            if (ImgSuavizada == null)
            {
                return ImgAux;                
            }
			RGBImage destImaux= new RGBImage(ImgAux.Width, ImgAux.Height, ImgAux.ColorPlanes);
            destImaux.Depth = ImgAux.Depth;
            int colorplanes = ImgAux.ColorPlanes;
            
			float fimg, fref, fImgSrc;
			uint i=0,j=0;
            for (int z = 0; i < Height; i++)
            {
                for (j = 0; j < Width; j++)
                {
                    for (int a = 0; a < colorplanes; a++, z++)
                    {
                        fImgSrc = ImgAux.Data[z];
                        fref = ImgSuavizada.Data[z];

                        // Worked example with the defaults: source 0.4 and blur 0.3 give (0.4 +
                        // 0.1 − 1)·0.10 + 0.4·0.90 = 0.31.
                        fimg = (fImgSrc + Math.Abs(fImgSrc - fref) - 1) * porcentClean
                             + (fImgSrc) * porcentIClean;
                        // The restore then adds min(1, 0.61)·0.15 = 0.0915 to 0.85 of one of two
                        // values. With Inv set, that value is the source (0.34, total 0.4315);
                        // otherwise it is the cleaned value (0.2635, total 0.355).
                        if (inv)
                        {
                            fimg = Math.Min(1, fimg + fref) * porcentRestore
                                 + (fImgSrc) * porcentIRestore;
                        }
                        else
                        {
                            fimg = Math.Min(1, fimg + fref) * porcentRestore
                                + fimg * porcentIRestore;
                        }
                        destImaux.Data[z] = fimg;
                    }
                }
            }
			ImgAux.Dispose();
			ImgSuavizada.Dispose();		
			return destImaux;
		}

        /// <summary>
        /// Applies the rectangle overload to the full image.
        /// </summary>
        public RGBImage Apply(RGBImage srcImg)
        {
            return Apply(srcImg, new Rectangle(0, 0, srcImg.Width, srcImg.Height));
        }
        #endregion	
	}
}
