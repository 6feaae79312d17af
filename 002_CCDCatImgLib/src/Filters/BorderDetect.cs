/*
 * Builds an edge-emphasis image from the source, a companion border image and an optional
 * Laplacian-style convolution. Apply first copies the source, either whole or cut to the
 * rectangle. When Lagrange is set, it convolves that copy with a 3×3 or 5×5 kernel chosen by
 * Amount; otherwise it starts from a new image of the same size. Each sample is then mixed with
 * the matching sample of BrdImg, added onto that start image and capped at 1. BrdImg must be set
 * before Apply and must hold at least as many samples as the copy, because it is read at the same
 * flat index.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
    /// <summary>
    /// Filtro que es necesario para la Mascara de Sastraciom
    /// </summary>
    public class BorderDetect : IFilter
    {
        #region Variables Privadas
        private int amount;
        /// <summary>
        /// Stored as a fraction, because the setter divides by 100. Porcent = 100 gives 1.0, which
        /// is the constructor's default.
        /// </summary>
        private float porcent;
        private RGBImage srcBrdImg;
        /// <summary>
        /// The constructor does not set this, so it starts false and Apply skips the convolution
        /// until it is switched on.
        /// </summary>
        private bool lagrange;
        #endregion

        #region Propiedades
        /// <summary>
        /// Chooses the kernel when Lagrange is set: 1 gives the 3×3 kernel, and 2 and 3 give the
        /// 5×5 kernels with centre weights 8 and 12.
        /// </summary>
        public int Amount
        {
            get { return amount; }
            set { amount = value; }
        }

        public float Porcent
        {
            set { porcent = value / 100.0F; }
        }
        
        public RGBImage BrdImg
        {
            set { srcBrdImg = value; }
        }


        public bool Lagrange
        {
            set { lagrange = value; }
        }
        #endregion

        #region Constructores
        public BorderDetect()
        {
            amount = 1;
            porcent = 1.0F;
            srcBrdImg = null;
        }
        #endregion

        #region Métodos FIlter
        public RGBImage Apply(RGBImage srcImg, Rectangle rect)
        {
            RGBImage ImgAux;
            // A rectangle the same size as the image takes a plain clone, whatever its X and Y;
            // any other size is cut out with Clone(rect). The copy is disposed before returning.
            if (rect.Width == srcImg.Width && rect.Height == srcImg.Height)
            {
                ImgAux = (RGBImage)srcImg.Clone();
            }
            else
            {
                ImgAux = (RGBImage)srcImg.Clone(rect);
            }

            #region new
            RGBImage destImaux;
            if (lagrange)
            {
                switch (amount)
                {
                    case 1:
                        // The weights of each kernel sum to zero, so flat areas convolve to 0 and
                        // only changes in brightness remain. Here the sum is 4 − 4×1.
                        float[,] vKern1 = new float[3, 3];
                        vKern1[0, 0] = 0; vKern1[0, 1] = -1.0F; vKern1[0, 2] = 0;
                        vKern1[1, 0] = -1.0F; vKern1[1, 1] = 4; vKern1[1, 2] = -1.0F;
                        vKern1[2, 0] = 0; vKern1[2, 1] = -1.0F; vKern1[2, 2] = 0;
                        Convolution ConvLag = new Convolution();
                        ConvLag.CircularWindow = true;
                        ConvLag.SetKernel(vKern1);
                        destImaux = ConvLag.Apply(ImgAux);
                        break;
                    case 2:
                        vKern1 = new float[5, 5];
                        vKern1[0, 0] = 0; vKern1[0, 1] = 0; vKern1[0, 2] = 0; vKern1[0, 3] = 0; vKern1[0, 4] = 0;
                        vKern1[1, 0] = 0; vKern1[1, 1] = -1.0F; vKern1[1, 2] = -1.0F; vKern1[1, 3] = -1.0F; vKern1[1, 4] = 0;
                        vKern1[2, 0] = 0; vKern1[2, 1] = -1.0F; vKern1[2, 2] = 8; vKern1[2, 3] = -1.0F; vKern1[2, 4] = 0;
                        vKern1[3, 0] = 0; vKern1[3, 1] = -1.0F; vKern1[3, 2] = -1.0F; vKern1[3, 3] = -1.0F; vKern1[3, 4] = 0;
                        vKern1[3, 0] = 0; vKern1[4, 1] = 0; vKern1[4, 2] = 0; vKern1[4, 3] = 0; vKern1[4, 4] = 0;
                        ConvLag = new Convolution();
                        ConvLag.CircularWindow = true;
                        ConvLag.SetKernel(vKern1);
                        destImaux = ConvLag.Apply(ImgAux);
                        break;
                    case 3:
                        vKern1 = new float[5, 5];
                        vKern1[0, 0] = 0; vKern1[0, 1] = 0; vKern1[0, 2] = -1.0F; vKern1[0, 3] = 0; vKern1[0, 4] = 0;
                        vKern1[1, 0] = 0; vKern1[1, 1] = -1.0F; vKern1[1, 2] = -1.0F; vKern1[1, 3] = -1.0F; vKern1[1, 4] = 0;
                        vKern1[2, 0] = -1.0F; vKern1[2, 1] = -1.0F; vKern1[2, 2] = 12; vKern1[2, 3] = -1.0F; vKern1[2, 4] = -1.0F;
                        vKern1[3, 0] = 0; vKern1[3, 1] = -1.0F; vKern1[3, 2] = -1.0F; vKern1[3, 3] = -1.0F; vKern1[3, 4] = 0;
                        vKern1[3, 0] = 0; vKern1[4, 1] = 0; vKern1[4, 2] = -1.0F; vKern1[4, 3] = 0; vKern1[4, 4] = 0;
                        ConvLag = new Convolution();
                        ConvLag.CircularWindow = true;
                        ConvLag.SetKernel(vKern1);
                        destImaux = ConvLag.Apply(ImgAux);
                        break;
                    default:
                        destImaux = null;
                        break;
                }
            }
            else
            {
                destImaux = new RGBImage(ImgAux.Width, ImgAux.Height, ImgAux.ColorPlanes);
            }
            #endregion

			int Width=ImgAux.Width;
			int Height=ImgAux.Height;
            int colorplanes = ImgAux.ColorPlanes;
			float fimg;
            // mp is the share of the untouched source value. With the default porcent of 1 it is
            // 0, so only the border term counts.
            float mp = 1 - porcent;
            // fInf and fSup split the result 10% to 90% between the value restored by the
            // reference and the border term.
            float fInf = 0.1F;
            float fSup = 1 - fInf;
			
			uint i=0,j=0;
            // z walks the flat sample array in order, one step per plane of each pixel, so it
            // matches samples packed row by row with the planes interleaved. The same z indexes
            // the border image and the destination.
            for (int z = 0; i < Height; i++)
            {
                for (j = 0; j < Width; j++)
                {
                    for (int a = 0; a < colorplanes; a++, z++)
                    {
                        float fref = srcBrdImg.Data[z];
                        float fImgSrc = ImgAux.Data[z];

                        // fImgSrc + |fImgSrc − fref| − 1 equals 2·fImgSrc − fref − 1 when the
                        // source is at or above the reference, and fref − 1 otherwise. Example
                        // with porcent 1: source 0.6 and reference 0.2 give 0.0, and the next step
                        // gives min(1, 0.2)·0.1 + 0 = 0.02.
                        fimg = (fImgSrc + Math.Abs(fImgSrc - fref) - 1) * porcent
                             + (fImgSrc) * mp;

                        fimg = Math.Min(1, fimg + fref) * fInf
                             + fimg * fSup;

                        // Adds onto the convolution result or the fresh image, capping only from
                        // above, so negative values can remain. For example, source and reference
                        // both at 0.5 give −0.45 before this sum.
                        fimg = Math.Min(1, fimg + destImaux.Data[z]);

                        destImaux.Data[z] = fimg;
                    }
                }
            }
			
			ImgAux.Dispose();
			return destImaux;
        }

        /// <summary>
        /// Runs the rectangle overload over the whole image, which takes the plain-clone path.
        /// </summary>
        public RGBImage Apply(RGBImage srcImg)
        {
            return Apply(srcImg, new Rectangle(0, 0, srcImg.Width, srcImg.Height));
        }
        #endregion

    }
}
