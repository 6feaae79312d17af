/*
 * Removes a smooth background from an image, built by an optional minimum filter and a Gaussian
 * blur. Apply copies the source, either whole or cut to the rectangle. When ApplyMinimum is set,
 * it runs MinMax as a minimum filter of size MinimumSize on a second copy, then blurs that copy
 * with radius Radious. With Operation set to Divide, Divide produces the result. Any other
 * operation mixes the difference source − background with the source by Porcent and clamps to [0,
 * 1]. Either path ends with GammaCorrection when ApplyGamma is set and GammaFactor differs from 1.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Summary description for Vigneting.
	/// </summary>
	public class Vigneting :IFilter
    {
        #region Variables IFilter
        private float PixRadious;
        /// <summary>
        /// The fraction given to the difference term, set only through Porcent. porcentIDiff holds
        /// the share of the untouched source.
        /// </summary>
        private float porcentDiff;
        private float porcentIDiff;
        private ImgMathOp op;
        private bool applyminimum;
        private int minimumsize;
        private bool minimumcircular;
        private bool applygamma;
        private float gammafactor;
        private ChannelFlag channel;
        #endregion

        #region Propiedades
        public float Radious
        {
            set { PixRadious = value; }
            get { return PixRadious; }
        }

        public float Porcent
        {
            set
            {
                porcentDiff = value;
                porcentIDiff = (100 - porcentDiff) / 100.0F;
                porcentDiff /= 100.0F;
            }
        }

        public ImgMathOp Operation
        {
            set { op = value; }
            get { return op; }
        }

        public bool ApplyMinimum
        {
            set { applyminimum = value; }
        }

        public int MinimumSize
        {
            set { minimumsize=value;}
        }

        public bool MinimumCircular
        {
            set { minimumcircular = value; }
        }

        public bool ApplyGamma
        {
            set { applygamma = value; }
        }

        public float GammaFactor
        {
            set { gammafactor = value; }
        }

        public ChannelFlag Channel
        {
            set { channel = value; }
            get { return channel; }
        }
        #endregion

        #region Constructores
        public Vigneting()
		{
			PixRadious=1;
			channel=ChannelFlag.PlaneAll;
			// Goes through the setter: 100 gives porcentDiff 1 and porcentIDiff 0, so by default
			// the output is the bare difference. gammafactor 1 means the gamma step is skipped by
			// default.
			Porcent = 100;
			op=ImgMathOp.Difference;
			applyminimum=true;
			minimumsize=19;
			applygamma=true;
			gammafactor=1;
			minimumcircular=true;
		}

        public Vigneting(float radious, float porcent, ChannelFlag chann,
                         ImgMathOp operation)
        {
            PixRadious = radious;
            this.channel = chann;
            Porcent = porcent;
            this.op = operation;
            applyminimum = true;
            applygamma = true;
            gammafactor = 1;
            minimumsize = 19;
            minimumcircular = true;
        }
        #endregion

        #region Interfaces Filter Metodos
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
            RGBImage CopyRGB = (RGBImage)ImgAux.Clone();
            CopyRGB.Depth = ImgAux.Depth;
            if(applyminimum)
			{			
				// Uses a window of MinimumSize, 19 by default, which is circular unless
				// MinimumCircular is cleared.
				MinMax pMinimum=new MinMax(1,minimumsize,MinMax.type.Minimum);
                pMinimum.CircularWindow = minimumcircular;
				CopyRGB=pMinimum.Apply(CopyRGB);
			}
            GaussianBlur ImagenSuavizada = new GaussianBlur(PixRadious);
			RGBImage ImgBlur = ImagenSuavizada.Apply(CopyRGB);
            
            // Without a blurred image, the unfiltered copy is returned.
            if (ImgBlur == null)
            {
                return ImgAux;
            }
            // Only Divide is tested here, so every other ImgMathOp value takes the difference path
            // below.
            if (op == ImgMathOp.Divide)
            {
                return Divide(ImgAux, ImgBlur);
            }
			RGBImage destImaux= new RGBImage(ImgAux.Width, ImgAux.Height, ImgAux.ColorPlanes);
            destImaux.Depth = ImgAux.Depth;
            int colorplanes = ImgAux.ColorPlanes;

			uint i=0,j=0;
            for (int z = 0; i < Height; i++)
            {
                for (j = 0; j < Width; j++)
                {
                    for (int a = 0; a < colorplanes; a++, z++)
                    {
                        float valor = ImgAux.Data[z];
                        // Example: source 0.5 and background 0.3 give 0.2 at Porcent 100, and 0.1
                        // + 0.25 = 0.35 at Porcent 50.
                        valor = ((valor - ImgBlur.Data[z]) * porcentDiff +
                                    (valor) * porcentIDiff);
                        destImaux.Data[z] = Math.Max(0, Math.Min(valor, 1));
                    }
                }
            }
            if (applygamma && gammafactor!= 1)
            {
                GammaCorrection gammacorr = new GammaCorrection(gammafactor);
                destImaux = gammacorr.Apply(destImaux);
            }
			ImgAux.Dispose();
			return destImaux;			   		   
		}

        /// <summary>
        /// Scales the background by its own per-plane median, then multiplies each source sample by
        /// 1 − the scaled background and by 1 − the median. The median comes from the blurred image
        /// before scaling, and pBlur is changed in place. Example: source 0.5, background 0.4 and
        /// median 0.4 give a background of 0.16, then 0.5·0.84 = 0.42, then 0.42·0.6 = 0.252.
        /// </summary>
        private RGBImage Divide(RGBImage img, RGBImage pBlur)
        {
            
            int Height = img.Height;
            int Width = img.Width;
            RGBImageStats pStats = new RGBImageStats(pBlur);
            int i = 0, j = 0, windowindex;
            int plane;
            float val;
            for (i = 0, windowindex = 0; i < Height; i++)
            {
                for (j = 0; j < Width; j++)
                {
                    for (plane = 0; plane < img.ColorPlanes;
                                          plane++)
                    {
                        val = pBlur.Data[windowindex] * pStats.Median[plane];
                        pBlur.Data[windowindex] = val;
                        windowindex++;
                    }
                }
            }
            // The result starts as a copy of the source, so img itself is left unchanged.
            RGBImage res = (RGBImage)img.Clone();
            for (i = 0, windowindex = 0; i < Height; i++)
            {
                for (j = 0; j < Width; j++)
                {
                    for (plane = 0; plane < img.ColorPlanes;
                                          plane++)
                    {
                        val = 1.0F - pBlur.Data[windowindex];
                        res.Data[windowindex] = res.Data[windowindex] * val;
                        windowindex++;
                    }
                }
            }
            for (i = 0, windowindex = 0; i < Height; i++)
            {
                for (j = 0; j < Width; j++)
                {
                    for (plane = 0; plane < img.ColorPlanes;
                                          plane++)
                    {
                        val = res.Data[windowindex] * (1 - pStats.Median[plane]);
                        res.Data[windowindex] = val;
                        windowindex++;
                    }
                }
            }

            if (applygamma && gammafactor != 1)
            {
                GammaCorrection gammacorr = new GammaCorrection(gammafactor);
                res = gammacorr.Apply(res);
            }

            return res;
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
