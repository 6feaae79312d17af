/*
 * Sharpens or softens each sample against its local statistics. For every sample, Apply computes
 * the mean and standard deviation of the same plane over a disc of radius KernelSize around the
 * pixel, clipped at the image edges. An offset is then SigmaFactor times the deviation. Enhance
 * pushes the sample away from the mean, while Attenuate replaces it with the mean minus the
 * offset. Results outside [0, 1] are replaced by the mean minus or plus the offset, and Amount
 * blends the result with the original. The source copy is disposed once the new image is built.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Summary description for Enhance.
	/// </summary>

	public class Enhance :IFilter
	{
        public enum EnhanceAttenuate { Enhance, Attenuate };
        #region Variables Privadas
        private EnhanceAttenuate method;
        private int size;
        private float sigmafactor;
        private float porcent = 1.0F;
        /// <summary>
        /// The default blend uses the filtered value in full and none of the original until Amount
        /// is set.
        /// </summary>
        private float porcentI = 0.0F;
        #endregion

        #region Propiedades
        public EnhanceAttenuate Method
        {
            set { method = value; }
        }

        public int KernelSize
        {
            set { size = value; }
        }

        public float SigmaFactor
        {
            set { sigmafactor = value; }
        }

        /// <summary>
        /// Takes a percentage: 30 keeps 0.30 of the filtered value and 0.70 of the original.
        /// </summary>
        public float Amount
        {
            set { porcent = value / 100.0F; porcentI = 1 - porcent; }
        }
        #endregion

        #region Constructores
        public Enhance()
		{
			sigmafactor=10;
			size=3;
            method = EnhanceAttenuate.Enhance;
		}

        public Enhance(float SigmaClipFactor, int Size)
        {
            sigmafactor = SigmaClipFactor;
			size=Size;
            method = EnhanceAttenuate.Enhance;
        }
        #endregion

        #region Metodos Filter Interface
        public RGBImage Apply(RGBImage srcImg, Rectangle rect)
		{
			RGBImage ImgAux ;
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
            RGBImage realimg = new RGBImage(Width, Height, ImgAux.ColorPlanes);
            realimg.Depth = ImgAux.Depth;
            int xStride = ImgAux.Stride;
            int winCol;
            int index;
            int k = size;
            // A window point counts when dx² + dy² ≤ size², which makes a disc. With the default
            // size 3, an interior pixel averages 29 samples, and fewer near the edges.
            float radius2 = k * k;
            float Average, stdev;
            
            for (int i = 0, z = 0; i < Height; i++)
            {
                for (int j = 0; j < Width; j++)
                {
                    for (int a = 0; a < ImgAux.ColorPlanes; a++, z++)
                    {                        
                        int count = 0;
                        Average = 0;
                        int winRow;
                        float dy, dx, sum;
                        /*Calculo del valor Promedio La imagen*/
                        for (winRow = i - k; winRow <= i + k; winRow++)
                        {
                            // Rows above the image are skipped, and the loop stops at the first
                            // row below it. Columns are clipped the same way in the inner loop.
                            if (winRow < 0) continue;
                            if (winRow >= Height) break;
                            
                            dy = i - winRow;
                            dy *= dy;
                            index = winRow * xStride;
                            for (winCol = j - k; winCol <= j + k; winCol++)
                            {
                                if (winCol < 0) continue;
                                dx = dy + (float)(j - winCol) * (float)(j - winCol);
                                if (winCol < Width && dx <= radius2)
                                {
                                    // Neighbours are located from their row and column through
                                    // Stride plus the plane offset a. The centre sample is read
                                    // with the running index z.
                                    index = winRow * xStride + winCol * ImgAux.ColorPlanes;
                                    Average += ImgAux.Data[index+a];
                                    count++;
                                }
                            }
                        }
                        // For a KernelSize of 0 or more, count is at least 1, because the centre
                        // pixel is always inside the disc.
                        Average /= count;

                        stdev = 0;
                        float val;
                        /*Calculo de la Desviacion tipica de la Img*/
                        for (winRow = i - k; winRow <= i + k; winRow++)
                        {
                            if (winRow < 0) continue;
                            if (winRow >= Height) break;
                            index = winRow * xStride;
                            dy = i - winRow;
                            dy *= dy;
                            for (winCol = j - k; winCol <= j + k; winCol++)
                            {
                                index += winCol * ImgAux.ColorPlanes;
                                if (winCol < 0) continue;
                                sum = dy + (float)(j - winCol) * (float)(j - winCol);
                                if (winCol < Width && sum <= radius2)
                                {
                                    index = winRow * xStride + winCol * ImgAux.ColorPlanes;
                                    val = ImgAux.Data[index+a] - Average;
                                    stdev += val * val;
                                }
                            }
                        }
                        // Population variance: the sum is divided by count, not count − 1.
                        stdev /= count;

                        // sum now holds the offset. Example: mean 0.5, deviation 0.01 and factor
                        // 10 give 0.1. A sample of 0.6 then becomes 0.6 + 0.2 = 0.8 under Enhance
                        // and 0.6 − 0.2 = 0.4 under Attenuate.
                        sum = (float)Math.Sqrt(stdev) * sigmafactor;
                        val = ImgAux.Data[z];
                        if (method == EnhanceAttenuate.Attenuate)
                        {
                            val -= (val - Average + sum);
                        }
                        else
                        {
                            val += (val - Average + sum);
                        }
                        
                        // Out-of-range results are not clamped to 0 or 1. They are replaced by the
                        // mean minus or plus the offset.
                        if (val < 0)
                            val = Average - sum;
                        
                        if (val > 1)
                            val = Average + sum;
                    
                        realimg.Data[z] = val * porcent + porcentI * ImgAux.Data[z];
                    }
                }
            }
			ImgAux.Dispose();
			return realimg;
        }

        public RGBImage Apply(RGBImage srcImg)
        {
            return Apply(srcImg, new Rectangle(0, 0, srcImg.Width, srcImg.Height));
        }
        #endregion
	}
}
