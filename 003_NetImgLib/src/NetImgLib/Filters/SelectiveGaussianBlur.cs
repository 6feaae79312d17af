/*
 * Replaces pixels that stand out from their neighbourhood with the neighbourhood mean and copies
 * every other pixel into a new bitmap. Apply treats 8-bit indexed images as one gray channel. It
 * treats every other format as 24-bit BGR and handles each channel separately. For each pixel it
 * makes two passes over a square or round window around it. The first pass sums values to get the
 * mean, and the second sums squared differences from that mean to get the standard deviation. A
 * pixel is replaced when it lies more than SigmaFactor deviations from the mean, on the side or
 * sides chosen by SigmaHi and SigmaLow; no Gaussian weighting is applied.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Selective per-pixel Gaussian Blur
	/// </summary>
	public class SelectiveGaussianBlur : IFilter
	{
        /// <summary>
        /// When true, a pixel brighter than the window mean by more than the threshold is replaced.
        /// Together with sigmalow it picks which of the three tests in Apply runs, and if both are
        /// false no pixel is ever replaced.
        /// </summary>
        private bool sigmahi;
        /// <summary>
        /// When true, a pixel darker than the window mean by more than the threshold is replaced.
        /// </summary>
        private bool sigmalow;
        /// <summary>
        /// When true, the window is the disc of offsets with dx² + dy² ≤ size²; otherwise it is the
        /// full square. Both shapes are cut at the image edges.
        /// </summary>
        private bool circularwindow;
        /// <summary>
        /// Window radius, not width: the window runs from size pixels before the centre to size
        /// pixels after it. A value of 3 gives a 7×7 square, or a disc of 29 pixels.
        /// </summary>
        private int size;
        /// <summary>
        /// Multiplier on the window's standard deviation that gives the outlier threshold. With the
        /// default of 10, a pixel must lie ten deviations from the mean to be replaced.
        /// </summary>
        private float sigmafactor;

        /// <summary>
        /// The settings are write-only and are read only inside Apply, so a change takes effect on
        /// the next call.
        /// </summary>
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

		/// <summary>
		/// Defaults: radius 3, a threshold of ten standard deviations, outliers replaced on both
		/// sides, and a round window.
		/// </summary>
		public SelectiveGaussianBlur()
		{
            sigmafactor = 10f;
            size = 3;
            sigmahi = true;
            sigmalow = true;
            circularwindow = true;
		}
        /// <summary>
        /// The round window is always switched on here; only the CircularWindow property can turn
        /// it off.
        /// </summary>
        public SelectiveGaussianBlur(float SigmaClipFactor, int Size, bool ClipHi, bool ClipLow)
        {
            sigmafactor = SigmaClipFactor;
            size = Size;
            sigmahi = ClipHi;
            sigmalow = ClipLow;
            circularwindow = true;
        }

        // Apply filter
        public unsafe Bitmap Apply(Bitmap srcImg)
        {
            int width = srcImg.Width;
            int height = srcImg.Height;

            // Any format other than 8-bit indexed is locked as 24-bit RGB, so GDI+ converts it
            // during the lock. The output is then 24-bit and has no alpha channel.
            PixelFormat fmt = (srcImg.PixelFormat == PixelFormat.Format8bppIndexed) ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb;
            // lock source bitmap data
            BitmapData srcData = srcImg.LockBits(
                new Rectangle(0, 0, width, height),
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
            // Bytes of padding at the end of each row. The value comes from the source stride but
            // is added to the destination pointer, which relies on both bitmaps sharing width and
            // pixel format.
            int dstOffset = srcStride - ((fmt == PixelFormat.Format8bppIndexed) ? width : width*3);

            int xx, yy;
            int ss;
            int i, j;
            // w is the window radius and wsize = w² is the squared radius of the round window. For
            // w = 3, the offset (2, 2) gives 8 ≤ 9 and is kept, while (3, 1) gives 10 and is left
            // out.
            int w = size;
            byte* src = (byte*)srcData.Scan0.ToPointer();
            byte* dst = (byte*)dstData.Scan0.ToPointer();
            // circularwindow
            float wsize = w*w;

            float NewLevel;
            float stdev;

            // Gray path: byte values are used directly as levels, which matches the grayscale
            // palette of the image made by CreateGrayscaleImage.
            if ( fmt == PixelFormat.Format8bppIndexed )
            {
                // do the job
                for (j = 0; j < height; j++)
                {
                    for (i = 0; i < width; i++)
                    {
                        NewLevel = 0;
                        ss = 0;
                        // Rows above the image are skipped, and the first row below it ends the
                        // loop. Border pixels therefore get a smaller window, and ss counts only
                        // the pixels actually read.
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
                                // yw is 0 without the round window, so the test below then
                                // keeps the whole square.
                                for (xx = i - w; xx <= i + w; xx++)
                                {
                                    // A pixel counts only when it lies inside the image columns
                                    // and the window; ss is raised with it, so edge pixels average
                                    // over fewer values.
                                    if (xx >= 0 && xx < width && yw + (float)(xx - i) * (float)(xx - i) <= wsize)
                                    {
                                        NewLevel += (float)src[yy * srcStride + xx];
                                        ss++;
                                    }
                                }
                            }
                        // When size is not negative the centre pixel always passes the tests, so
                        // ss is at least 1 here.
                        NewLevel = NewLevel / ss;

                        // Standard Deviation
                        stdev = 0;

                        // Second pass over the same window. It needs the finished mean, which is
                        // why the sums are not collected in the first pass.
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
                        // Dividing by ss gives the population variance, and its square root times
                        // sigmafactor is the threshold. Example: a mean of 100, a deviation of 5
                        // and a factor of 2 give a threshold of 10.
                        stdev = stdev / ss;
                        float sigma = (float)Math.Sqrt(stdev) * sigmafactor;

                        // The centre pixel; rows of the locked data are srcStride bytes apart, not
                        // width bytes.
                        float NewBColor = (float)src[i + j * srcStride];
                        // At most one of these tests applies for a given flag pair. With both
                        // flags set and the threshold of 10 from above, a pixel of 115 differs by
                        // 15 and becomes 100, while 108 stays 108. With only SigmaLow set, 85
                        // would be replaced but 115 kept. The byte cast drops the fraction of a
                        // mean, so 100.7 is written as 100.
                        if (!(sigmahi) && sigmalow && NewLevel - NewBColor > sigma) NewBColor = NewLevel;
                        if (sigmahi && !(sigmalow) && NewBColor - NewLevel > sigma) NewBColor = NewLevel;
                        if (sigmahi && sigmalow && Math.Abs(NewBColor - NewLevel) > sigma) NewBColor = NewLevel;
                        *dst = (byte)NewBColor;
                        ++dst;
                    }
                    // Skips the row padding so that dst starts the next row at the right place.
                    dst += dstOffset;
                }
            }
            else
            {
                // Colour path: 24-bit data is stored blue, green, red, so offset 2 is red, 1 is
                // green and 0 is blue. Each channel gets its own mean, deviation and test.
                float meanR;
                float meanG;
                float meanB;
                // do the job
                byte* pB;
                for (j = 0; j < height; j++)
                {
                    for (i = 0; i < width; i++)
                    {
                        meanR = 0; meanG = 0; meanB = 0;
                        ss = 0;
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
                                            // Address of pixel (xx, yy), at three bytes per pixel.
                                            pB = &src[yy * srcStride + xx * 3];
                                            meanR += (float)(*(pB + (2)));
                                            meanG += (float)(*(pB + 1));
                                            meanB += (float)(*pB);
                                            ++ss;
                                        }
                                    }
                                }
                            }
                        // ss is shared by the three channels because each pixel read adds to all
                        // of them.
                        meanR = meanR / ss;
                        meanG = meanG / ss;
                        meanB = meanB / ss;

                        // Standard Deviation
                        float stdevR;
                        float stdevG;
                        float stdevB;
                        stdevR = stdevG = stdevB = 0;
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
                        // Each channel's threshold comes from its own deviation, so a noisy
                        // channel tolerates larger differences than a flat one.
                        float sigmaR = (float)Math.Sqrt(stdevR) * sigmafactor;
                        float sigmaG = (float)Math.Sqrt(stdevG) * sigmafactor;
                        float sigmaB = (float)Math.Sqrt(stdevB) * sigmafactor;
                        // Centre pixel of the source; its three channels are tested in turn and
                        // written to the same offsets in dst.
                        pB = &src[(j) * srcStride + i * (3)];
                        float NewBColor = (float)(*(pB + 2));
                        if (!(sigmahi) && sigmalow && meanR - NewBColor > sigmaR) NewBColor = meanR;
                        if (sigmahi && !(sigmalow) && NewBColor - meanR > sigmaR) NewBColor = meanR;
                        if (sigmahi && sigmalow && Math.Abs(NewBColor - meanR) > sigmaR) NewBColor = meanR;
                        *(dst + (2)) = (byte)NewBColor;
                        NewBColor = (float)(*(pB + 1));
                        if (!(sigmahi) && sigmalow && meanG - NewBColor > sigmaG) NewBColor = meanG;
                        if (sigmahi && !(sigmalow) && NewBColor - meanG > sigmaG) NewBColor = meanG;
                        if (sigmahi && sigmalow && Math.Abs(NewBColor - meanG) > sigmaG) NewBColor = meanG;
                        *(dst + (1)) = (byte)NewBColor;
                        NewBColor = (float)(*pB);
                        if (!(sigmahi) && sigmalow && meanB - NewBColor > sigmaB) NewBColor = meanB;
                        if (sigmahi && !(sigmalow) && NewBColor - meanB > sigmaB) NewBColor = meanB;
                        if (sigmahi && sigmalow && Math.Abs(NewBColor - meanB) > sigmaB) NewBColor = meanB;
                        *dst = (byte)NewBColor;
                        // Moves to the next 3-byte destination pixel.
                        ++dst;
                        ++dst;
                        ++dst;
                    }
                    dst += dstOffset;
                }
            }

            // unlock both images
            dstImg.UnlockBits(dstData);
            // Both bitmaps must be unlocked before the result is used. The source is only read and
            // is left unchanged.
            srcImg.UnlockBits(srcData);

            // The caller receives and owns the new bitmap.
            return dstImg;
        }


	}
}
