using System;
using System.Drawing;
using NetImgLib.Imaging;

namespace NetImgLib.Filters
{
    /// <summary>
    /// Per-plane combination of an image with its blurred copy, shared by Clean, UnsharpMask and
    /// Vigneting.
    /// </summary>
    internal static class BlurCombine
    {
        /// <summary>
        /// f(value, blurred) on the Channel planes; other planes are kept when copy is set, else
        /// black.
        /// </summary>
        internal static RealRGBImage Apply(Bitmap crop, Bitmap blur, ChannelFlag channel, bool copy, Func<float, float, float> f)
        {
            RealRGBImage res = new RealRGBImage().FromBitmap(crop);
            RealRGBImage rf = new RealRGBImage().FromBitmap(blur);
            float[][,] dst = { res.DataB, res.DataG, res.DataR };
            float[][,] refs = { rf.DataB, rf.DataG, rf.DataR };
            for (int p = 0; p < 3; p++)
            {
                bool apply = (((int)channel >> p) & 1) != 0;
                for (int y = 0; y < res.Height; y++)
                {
                    for (int x = 0; x < res.Width; x++)
                    {
                        dst[p][y, x] = apply ? f(dst[p][y, x], refs[p][y, x]) : copy ? dst[p][y, x] : 0f;
                    }
                }
            }
            return res;
        }
    }
}
