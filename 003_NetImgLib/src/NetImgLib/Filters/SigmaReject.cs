/*
 * Rejects outlier pixels with a sigma clip, then blends the result with the original by Amount.
 * For each pixel, Apply takes the mean and standard deviation of a square or round window of
 * radius KernelSize. It replaces the pixel by that mean when the pixel lies more than SigmaFactor
 * deviations away, on the side chosen by SigmaHi and SigmaLow. It then writes Amount × new + (1 −
 * Amount) × old. 8-bit indexed images are handled as one gray channel; all others are handled as
 * 24-bit BGR with separate statistics per channel. The output is a new bitmap, and the source is
 * only read.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Sigma Reject
	/// </summary>
	public class SigmaReject : IFilter
	{
        /// <summary>
        /// Together with sigmalow, chooses which side counts. High only replaces pixels above mean
        /// + threshold, low only replaces those below mean − threshold, and both replace either
        /// side. With both false nothing is replaced, and each pixel is just blended with itself.
        /// </summary>
        private bool sigmahi;
        private bool sigmalow;
        private bool circularwindow;
        /// <summary>
        /// Window radius: 3 gives a 7×7 square, or 29 pixels in the round window.
        /// </summary>
        private int size;
        /// <summary>
        /// Multiplier on the window's standard deviation that gives the rejection threshold.
        /// </summary>
        private float sigmafactor;
        /// <summary>
        /// Blend weight of the clipped value. The default 1 writes the clipped value alone and 0
        /// writes the original. Values outside 0..1 extrapolate, and the clamp in Apply bounds the
        /// result.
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
		/// Defaults: radius 3, a threshold of ten deviations, both sides rejected and a round
		/// window; amount stays 1.
		/// </summary>
		public SigmaReject()
		{
            sigmafactor = 10f;
            size = 3;
            sigmahi = true;
            sigmalow = true;
            circularwindow = true;
		}
        /// <summary>
        /// Amount stays at 1, and the window is round unless the properties change it later.
        /// </summary>
        public SigmaReject(float SigmaClipFactor, int Size, bool ClipHi, bool ClipLow)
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

            // Any format other than 8-bit indexed is locked as 24-bit RGB, with GDI+ converting it
            // during the lock.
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
            // Row padding, taken from the source stride and added to the destination pointer,
            // which has the same width and format.
            int dstOffset = srcStride - ( (fmt == PixelFormat.Format8bppIndexed ) ? width : width * 3 );

            int xx, yy;
            int ss;
            int i, j;
            // w is the radius; wsize below is its square, the limit for dx² + dy² in the round
            // window.
            int w = size;
            // Weight of the untouched pixel, chosen so the two weights always sum to 1; with
            // amount 0.5, each gets half.
            float originalWeight = 1 - amount;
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
                        // First pass: sums the pixels inside both the image and the window. Rows
                        // past the bottom end the loop, so border windows hold fewer pixels.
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
                                    // Only in-image pixels inside the window are summed and
                                    // counted in ss.
                                    if (xx >= 0 && xx < width && yw + (float)(xx - i) * (float)(xx - i) <= wsize)
                                    {
                                        NewLevel += (float)src[yy * srcStride + xx];
                                        ss++;
                                    }
                                }
                            }
                        // The centre pixel always passes the tests for a non-negative radius, so
                        // ss is at least 1.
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
                        stdev = stdev / ss;
                        // The population standard deviation times sigmafactor is the rejection
                        // threshold.
                        float sigma = (float)Math.Sqrt(stdev) * sigmafactor;

                        // OldPixLevel keeps the original value so it can be blended after
                        // NewPixLevel may have been replaced by the mean.
                        float OldPixLevel = (float)src[i + j * srcStride];
                        float NewPixLevel = OldPixLevel;
                        // Example: mean 100, threshold 30, amount 0.5. A pixel of 200 is replaced
                        // by 100 and then blended to 0.5·100 + 0.5·200 = 150. A pixel of 120 is
                        // not replaced, so it is blended with itself.
                        if (!(sigmahi) && sigmalow && NewLevel - NewPixLevel > sigma) NewPixLevel = NewLevel;
                        if (sigmahi && !(sigmalow) && NewPixLevel - NewLevel > sigma) NewPixLevel = NewLevel;
                        if (sigmahi && sigmalow && Math.Abs(NewPixLevel - NewLevel) > sigma) NewPixLevel = NewLevel;
                        NewPixLevel = amount * NewPixLevel + originalWeight * OldPixLevel;
                        // Needed when amount lies outside 0..1. With amount 2, the same outlier
                        // gives 2·100 − 200 = 0, and with a larger mean gap the value would go
                        // negative.
                        NewPixLevel = Math.Min(255, Math.Max(NewPixLevel, 0));
                        *dst = (byte)NewPixLevel;
                        ++dst;
                    }
                    dst += dstOffset;
                }
            }
            else
            {
                // Colour path: red at offset 2, green at 1, blue at 0, each with its own mean,
                // deviation and threshold.
                float meanR;
                float meanG;
                float meanB;
                // do the job
                byte* pB;
                for ( j = 0; j < height; j++ )
                {
                    for ( i = 0; i < width; i++ )
                    {
                        meanR = 0; meanG = 0; meanB = 0;
                        ss = 0;
                        // First pass: sums all three channels at once; ss counts pixels.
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
                                            ++ss;
                                        }
                                    }
                                }
                            }
                        // Per-channel window means, with the centre pixel included.
                        meanR = meanR / ss;
                        meanG = meanG / ss;
                        meanB = meanB / ss;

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
                                            val = ((float) (*pB) - meanB);
                                            stdevB += val * val;
                                        }
                                    }
                                }
                            }
                        stdevR = stdevR / ss;
                        stdevG = stdevG / ss;
                        stdevB = stdevB / ss;
                        // Each channel's threshold comes from its own deviation.
                        float sigmaR = (float)Math.Sqrt(stdevR) * sigmafactor;
                        float sigmaG = (float)Math.Sqrt(stdevG) * sigmafactor;
                        float sigmaB = (float)Math.Sqrt(stdevB) * sigmafactor;

                        // Centre pixel. Each channel reuses OldPixLevel and NewPixLevel and is
                        // written to dst before the next channel is loaded.
                        pB = &src[(j) * srcStride + i * (3)];
                        float OldPixLevel = (float)(*(pB + 2));
                        float NewPixLevel = OldPixLevel;
                        if (!(sigmahi) && sigmalow && meanR - NewPixLevel > sigmaR) NewPixLevel = meanR;
                        if (sigmahi && !(sigmalow) && NewPixLevel - meanR > sigmaR) NewPixLevel = meanR;
                        if (sigmahi && sigmalow && Math.Abs(NewPixLevel - meanR) > sigmaR) NewPixLevel = meanR;
                        // Same blend as the gray path, applied to red, then green, then blue.
                        NewPixLevel = amount * NewPixLevel + originalWeight * OldPixLevel;
                        NewPixLevel = Math.Min(255, Math.Max(NewPixLevel, 0));
                        *(dst + (2)) = (byte)NewPixLevel;
                        OldPixLevel = (float)(*(pB + 1));
                        NewPixLevel = OldPixLevel;
                        if (!(sigmahi) && sigmalow && meanG - NewPixLevel > sigmaG) NewPixLevel = meanG;
                        if (sigmahi && !(sigmalow) && NewPixLevel - meanG > sigmaG) NewPixLevel = meanG;
                        if (sigmahi && sigmalow && Math.Abs(NewPixLevel - meanG) > sigmaG) NewPixLevel = meanG;
                        NewPixLevel = amount * NewPixLevel + originalWeight * OldPixLevel;
                        NewPixLevel = Math.Min(255, Math.Max(NewPixLevel, 0));
                        *(dst + (1)) = (byte)NewPixLevel;
                        OldPixLevel = (float)(*pB);
                        NewPixLevel = OldPixLevel;
                        if (!(sigmahi) && sigmalow && meanB - NewPixLevel > sigmaB) NewPixLevel = meanB;
                        if (sigmahi && !(sigmalow) && NewPixLevel - meanB > sigmaB) NewPixLevel = meanB;
                        if (sigmahi && sigmalow && Math.Abs(NewPixLevel - meanB) > sigmaB) NewPixLevel = meanB;
                        NewPixLevel = amount * NewPixLevel + originalWeight * OldPixLevel;
                        NewPixLevel = Math.Min(255, Math.Max(NewPixLevel, 0));
                        *dst = (byte)NewPixLevel;
                        // Moves to the next 3-byte destination pixel.
                        ++dst;
                        ++dst;
                        ++dst;
                    }
                    dst += dstOffset;
                }
            }

            // unlock both images
            dstImg.UnlockBits( dstData );
            // Unlocks both bitmaps; the source is left unchanged and the new bitmap is returned to
            // the caller.
            srcImg.UnlockBits( srcData );

            return dstImg;
        }
	}
}
