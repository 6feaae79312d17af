/*
 * Sharpens each pixel away from its local mean, unsharp-mask style, unless the pixel is an
 * outlier. An outlier is instead replaced by the mean of its neighbours without itself. Apply uses
 * a window of radius KernelSize around each pixel, a mean pass and a standard-deviation pass. The
 * threshold is SigmaFactor deviations, on the side chosen by SigmaHi and SigmaLow. Pixels inside
 * the threshold become pixel + Amount × (pixel − mean). Results are clamped to 0..255 and written
 * to a new 8-bit grayscale or 24-bit bitmap.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Unsharp Mask
	/// </summary>
	public class SelectiveUnsharpMask : IFilter
	{
        /// <summary>
        /// Together with sigmalow, selects the comparison that marks a pixel as normal. High only
        /// tests pixel − mean &lt; threshold, low only tests mean − pixel &lt; threshold, and both
        /// test the absolute difference. With both false no test passes, so every pixel takes its
        /// neighbours' mean.
        /// </summary>
        private bool sigmahi;
        private bool sigmalow;
        private bool circularwindow;
        /// <summary>
        /// Window radius: before the disc and edge cuts, the window spans 2·size + 1 pixels in each
        /// direction.
        /// </summary>
        private int size;
        /// <summary>
        /// Multiplier on the window's standard deviation that gives the threshold between sharpened
        /// and replaced pixels.
        /// </summary>
        private float sigmafactor;
        /// <summary>
        /// Sharpening strength, 1 by default. At 1, a normal pixel moves away from the mean by the
        /// same distance it already has from it.
        /// </summary>
        private float amount = 1f;

        public bool SigmaHi
        {
            set
            {
                this.sigmahi = value;
            }
        }
        public bool SigmaLow
        {
            set
            {
                this.sigmalow = value;
            }
        }
        public bool CircularWindow
        {
            set
            {
                this.circularwindow = value;
            }
        }
        public int KernelSize
        {
            set
            {
                size = value;
            }
        }
        public float SigmaFactor
        {
            set
            {
                sigmafactor = value;
            }
        }
        public float Amount
        {
            set
            {
                amount = value;
            }
        }

		/// <summary>
		/// Defaults: radius 3, a threshold of ten deviations, both sides tested and a round window;
		/// amount keeps its initial value of 1.
		/// </summary>
		public SelectiveUnsharpMask()
		{
            sigmafactor = 10f;
            size = 3;
            sigmahi = true;
            sigmalow = true;
            circularwindow = true;
		}
        /// <summary>
        /// Sets the threshold and the window. Amount stays at 1, and the window is round unless the
        /// properties change it later.
        /// </summary>
        public SelectiveUnsharpMask(float SigmaClipFactor, int Size, bool ClipHi, bool ClipLow)
        {
            sigmafactor = SigmaClipFactor;
            size = Size;
            sigmahi = ClipHi;
            sigmalow = ClipLow;
            circularwindow = true;
        }

        // Apply filter
        public unsafe Bitmap Apply( Bitmap srcImg )
        {
            int width = srcImg.Width;
            int height = srcImg.Height;

            // Anything other than 8-bit indexed is processed as 24-bit RGB, and GDI+ converts it
            // when locking.
            PixelFormat fmt = (srcImg.PixelFormat == PixelFormat.Format8bppIndexed) ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb;
            // lock source bitmap data
            BitmapData srcData = srcImg.LockBits(
                new Rectangle( 0, 0, width, height ),
                ImageLockMode.ReadOnly, fmt );

            // create new image
            Bitmap dstImg = ( fmt == PixelFormat.Format8bppIndexed ) ?
                AForge.Imaging.Image.CreateGrayscaleImage( width, height ) :
                new Bitmap( width, height, fmt );

            // lock destination bitmap data
            BitmapData dstData = dstImg.LockBits(
                new Rectangle( 0, 0, width, height ),
                ImageLockMode.ReadWrite, fmt );

            int srcStride = srcData.Stride;
            // Row padding, taken from the source stride and applied to the destination, which has
            // the same width and format.
            int dstOffset = srcStride - ( (fmt == PixelFormat.Format8bppIndexed ) ? width : width * 3 );

            int xx, yy;
            int ss;
            int i, j;
            // w is the radius; further down, wsize = w² is the squared radius used by the round
            // window.
            int w = size;
            int ws = (size * 2);
            int sss = (ws + 1) * (ws + 1);
            int[] ReadPix = new int[sss];
            int[] ReadPixG = new int[sss];
            int[] ReadPixB = new int[sss];
            float InputIntensity;
            // pixelWeight·I − amount·mean equals I + amount·(I − mean), which pushes the pixel
            // away from the local mean. With amount 1, a pixel of 120 against a mean of 100
            // becomes 140.
            float pixelWeight = amount + 1;
            byte* src = (byte*) srcData.Scan0.ToPointer();
            byte* dst = (byte*) dstData.Scan0.ToPointer();
            // circularwindow
            float wsize = w * w;

            float NewLevel;
            float stdev;

            // Gray path: byte values are used as levels directly.
            if ( fmt == PixelFormat.Format8bppIndexed )
            {
                // do the job
                for ( j = 0; j < height; j++ )
                {
                    for ( i = 0; i < width; i++ )
                    {
                        NewLevel = 0; ss = 0;
                        // First pass: sums the levels that fall inside both the image and the
                        // window. ss ends as the number of pixels read, which is smaller at the
                        // borders.
                        for ( yy = j - w; yy <= j + w; yy++ )
                            if ( yy >= 0 )
                            {
                                if (yy >= height)
                                    break;
                                float yw = 0f;
                                if (circularwindow)
                                {
                                    yw = (float)(yy - j) * (float)(yy - j);
                                }
                                for ( xx = i - w; xx <= i + w; xx++ )
                                {
                                    if (xx >= 0 && xx < width && yw + (float)(xx - i) * (float)(xx - i) <= wsize)
                                    {
                                        NewLevel += (float)src[yy * srcStride + xx];
                                        ss++;
                                    }
                                }
                            }
                        // From here on, NewLevel holds the window mean with the centre pixel
                        // included.
                        NewLevel = NewLevel / ss;

                        // Standard Deviation
                        stdev = 0;

                        // Second pass for the deviation; it needs the finished mean.
                        for (yy = j - w; yy <= j + w; yy++)
                            if (yy >= 0)
                            {
                                if (yy >= height)
                                    break;
                                float yw = 0f;
                                if (circularwindow)
                                {
                                    yw = (float)(yy - j) * (float)(yy - j);
                                }
                                for (xx = i - w; xx <= i + w; xx++)
                                {
                                    if (xx >= 0)
                                    {
                                        // circularwindow
                                        float xw = 0f;
                                        if (circularwindow)
                                        {
                                            xw = yw + (float)(xx - i) * (float)(xx - i);
                                        }
                                        if (xx < width && xw <= wsize)
                                        {
                                            float val = ((float)(src[yy * srcStride + xx]) - NewLevel);
                                            stdev += val * val;
                                        }
                                    }
                                }
                            }
                        // Population variance over the ss pixels; the threshold is its square root
                        // times sigmafactor.
                        stdev = stdev / ss;
                        float sigma = (float)Math.Sqrt(stdev) * sigmafactor; 

                        InputIntensity = (float)src[i + j * srcStride];
                        // Mean of the window without the centre pixel: (mean − I/ss)·ss/(ss − 1) =
                        // (sum − I)/(ss − 1). Example: ss 29, sum 2900 and I 200 give 2700/28 ≈
                        // 96.4. The division needs ss above 1, which means a radius of at least 1.
                        float neighbourMean = (NewLevel - InputIntensity / ss) * ss / (ss - 1);
                        // && binds tighter than ||, so this condition is three alternatives, one
                        // per flag pair. The tests are strict, so a pixel exactly at the threshold
                        // counts as an outlier. In a flat window the threshold is 0, so the pixel
                        // takes its neighbours' mean, which there equals its own value. With mean
                        // 100 and threshold 30, 120 is sharpened and 200 is replaced. With only
                        // SigmaHi set, a pixel far below the mean still passes and is sharpened.
                        if (!(sigmahi) && sigmalow && NewLevel - InputIntensity < sigma || (sigmahi && !(sigmalow) && InputIntensity - NewLevel < sigma) || (sigmahi && sigmalow && Math.Abs(InputIntensity - NewLevel) < sigma))
                            InputIntensity = pixelWeight * InputIntensity - amount * NewLevel;
                        else InputIntensity = neighbourMean;
                        // Sharpening can leave the range 0..255, so the value is clamped before
                        // the byte cast, which then drops the fraction.
                        InputIntensity = Math.Min(255, Math.Max(InputIntensity, 0));
                        *dst = (byte)InputIntensity;
                        ++dst;
                    }
                    // Skips the destination row padding.
                    dst += dstOffset;
                }
            }
            else
            {
                // Colour path: the same steps run per channel, with red at offset 2, green at 1
                // and blue at 0 of each 3-byte pixel.
                float meanR;
                float meanG;
                float meanB;
                // do the job
                float pixelp;
                byte* pB;
                for ( j = 0; j < height; j++ )
                {
                    for ( i = 0; i < width; i++ )
                    {
                        int mbase = 0;
                        int ip = i * 3;
                        int pbase = j * srcStride + ip;
                        float intensity4 = src[pbase + 2];
                        float intensity4G = src[pbase + 1];
                        float intensity4B = src[pbase];

                        meanR = 0; meanG = 0; meanB = 0;
                        ss = 0;
                        // This first pass sums all three channels at once, and ss counts pixels,
                        // not channel values.
                        for (yy = j - w; yy <= j + w; yy++)
                            if (yy >= 0)
                            {
                                if (yy >= height)
                                    break;
                                float yw = 0f;
                                if (circularwindow)
                                {
                                    yw = (float)(yy - j) * (float)(yy - j);
                                }
                                for (xx = i - w; xx <= i + w; xx++)
                                {
                                    if (xx >= 0)
                                    {
                                        // circularwindow
                                        float xw = 0f;
                                        if (circularwindow)
                                        {
                                            xw = yw + (float)(xx - i) * (float)(xx - i);
                                        }
                                        if (xx < width && xw <= wsize)
                                        {
                                            pB = &src[yy * srcStride + xx * 3];
                                            meanR += (float)(*(pB + (2)));
                                            meanG += (float)(*(pB + 1));
                                            meanB += (float)(*pB);
                                            ReadPix[mbase] = (int)System.Math.Abs((*(pB + (2))) - intensity4);
                                            ReadPixG[mbase] = (int)System.Math.Abs((*(pB + 1)) - intensity4G);
                                            ReadPixB[mbase] = (int)System.Math.Abs((*(pB)) - intensity4B);
                                            ++mbase;
                                            ++ss;
                                        }
                                    }
                                }
                            }

                        // Per-channel window means, with the centre pixel included.
                        meanR = meanR / ss;
                        meanG = meanG / ss;
                        meanB = meanB / ss;

                        System.Array.Sort(ReadPix, 0, mbase);
                        System.Array.Sort(ReadPixG, 0, mbase);
                        System.Array.Sort(ReadPixB, 0, mbase);

                        pixelp = 0f;
                        float pixelpG = 0f;
                        float pixelpB = 0f;
                        for (yy = 1; yy < ((mbase) / 2); yy++)
                        {
                            pixelp += ReadPix[yy];
                            pixelpG += ReadPixG[yy];
                            pixelpB += ReadPixB[yy];
                        }

                        // Standard Deviation
                        float stdevR;
                        float stdevG;
                        float stdevB;
                        stdevR = stdevG = stdevB = 0;
                        // Second pass: per-channel squared differences from the means just
                        // computed.
                        for (yy = j - w; yy <= j + w; yy++)
                            if (yy >= 0)
                            {
                                if (yy >= height)
                                    break;
                                float yw = 0f;
                                if (circularwindow)
                                {
                                    yw = (float)(yy - j) * (float)(yy - j);
                                }
                                for (xx = i - w; xx <= i + w; xx++)
                                {
                                    if (xx >= 0)
                                    {
                                        // circularwindow
                                        float xw = 0f;
                                        if (circularwindow)
                                        {
                                            xw = yw + (float)(xx - i) * (float)(xx - i);
                                        }
                                        if (xx < width && xw <= wsize)
                                        {
                                            pB = &src[yy * srcStride + xx * 3];
                                            float val = ((float)(*(pB + 2)) - meanR);
                                            stdevR += val * val;
                                            val = ((float)(*(pB + 1)) - meanG);
                                            stdevG += val * val;
                                            val = ((float)(*pB) - meanB);
                                            stdevB += val * val;
                                        }
                                    }
                                }
                            }
                        stdevR = stdevR / ss;
                        stdevG = stdevG / ss;
                        stdevB = stdevB / ss;
                        // Each channel gets its own threshold from its own deviation.
                        float sigmaR = (float)Math.Sqrt(stdevR) * sigmafactor;
                        float sigmaG = (float)Math.Sqrt(stdevG) * sigmafactor;
                        float sigmaB = (float)Math.Sqrt(stdevB) * sigmafactor;

                        // Centre pixel. Red, green and blue are processed in turn and reuse
                        // OldPixLevel and NewLevel, so each channel must be written to dst before
                        // the next one is loaded.
                        pB = &src[(j) * srcStride + i * (3)];
                        float OldPixLevel = (float)(*(pB + 2));
                        // NewLevel now holds the red mean without the centre pixel, which is used
                        // when the pixel is an outlier.
                        NewLevel = (meanR - OldPixLevel / ss) * ss / (ss - 1);
                        if (!(sigmahi) && sigmalow && meanR - OldPixLevel < sigmaR || (sigmahi && !(sigmalow) && OldPixLevel - meanR < sigmaR) || (sigmahi && sigmalow && Math.Abs(OldPixLevel - meanR) < sigmaR))
                            OldPixLevel = pixelWeight * OldPixLevel - amount * meanR;
                        else OldPixLevel = NewLevel;
                        // Clamped before the cast, as in the gray path.
                        OldPixLevel = Math.Min(255, Math.Max(OldPixLevel, 0));
                        *(dst + (2)) = (byte)OldPixLevel;
                        OldPixLevel = (float)(*(pB + 1));
                        NewLevel = (meanG - OldPixLevel / ss) * ss / (ss - 1);
                        if (!(sigmahi) && sigmalow && meanG - OldPixLevel < sigmaG || (sigmahi && !(sigmalow) && OldPixLevel - meanG < sigmaG) || (sigmahi && sigmalow && Math.Abs(OldPixLevel - meanG) < sigmaG))
                            OldPixLevel = pixelWeight * OldPixLevel - amount * meanG;
                        else OldPixLevel = NewLevel;
                        OldPixLevel = Math.Min(255, Math.Max(OldPixLevel, 0));
                        *(dst + (1)) = (byte)OldPixLevel;
                        OldPixLevel = (float)(*pB);
                        NewLevel = (meanB - OldPixLevel / ss) * ss / (ss - 1);
                        if (!(sigmahi) && sigmalow && meanB - OldPixLevel < sigmaB || (sigmahi && !(sigmalow) && OldPixLevel - meanB < sigmaB) || (sigmahi && sigmalow && Math.Abs(OldPixLevel - meanB) < sigmaB))
                            OldPixLevel = pixelWeight * OldPixLevel - amount * meanB;
                        else OldPixLevel = NewLevel;
                        OldPixLevel = Math.Min(255, Math.Max(OldPixLevel, 0));
                        *dst = (byte)OldPixLevel;
                        // Moves to the next 3-byte destination pixel; at the end of the row,
                        // dstOffset skips the padding.
                        ++dst;
                        ++dst;
                        ++dst;
                    }
                    dst += dstOffset;
                }
            }

            // unlock both images
            dstImg.UnlockBits(dstData);
            // Unlocks both bitmaps; the source is left unchanged and the new bitmap goes to the
            // caller.
            srcImg.UnlockBits(srcData);

            return dstImg;
        }
	}
}
