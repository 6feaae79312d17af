/*
 * Sharpens selected colour planes by subtracting a Gaussian-blurred copy. Apply copies the source,
 * either whole or cut to the rectangle, blurs it with radius Radious, and then overwrites the
 * blurred image in place. For planes whose bit is set in Channel, each sample becomes (Depth +
 * 1)·original − Depth·blurred, clamped to [0, 1]. Other planes get the original sample back
 * unchanged. The modified blurred image is returned, and if GaussianBlur returns null, so does
 * Apply.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Summary description for UnsharpMask.
	/// </summary>
	public class UnsharpMask : IFilter
	{
        #region Variables Privadas
        private float PixRadious;
        private float depth;
        private ChannelFlag channel;
        private bool bCopy;
        #endregion

        #region Propiedades
        public float Radious
        {
            set { PixRadious = value; }
            get { return PixRadious; }
        }

        public float Depth
        {
            set { depth = value; }
            get { return depth; }
        }

        public ChannelFlag Channel
        {
            set { channel = value; }
            get { return channel; }
        }

        public bool ChannelCopy
        {
            set { bCopy = value; }
            get { return bCopy; }
        }
        #endregion

        #region Constructores
        public UnsharpMask()
		{
            PixRadious = 1;
            channel = ChannelFlag.PlaneAll;
            // This constructor leaves depth at 0, so selected planes come out equal to the clamped
            // original until Depth is set.
            bCopy = true;
		}

        public UnsharpMask(float radious, float depth, ChannelFlag chann, bool copy)
        {
            PixRadious = radious;
            this.depth = depth;
            this.channel = chann;
            bCopy = copy;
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
            
            GaussianBlur ImagenSuavizada = new GaussianBlur(PixRadious);			
			RGBImage res = ImagenSuavizada.Apply(ImgAux);

            

            if (res != null)
            {
                // Bit k of the channel mask selects plane k: the low bit is tested and the mask is
                // shifted right once per plane.
                uint cover = (uint)channel;
                int plane, planes = srcImg.ColorPlanes;
                bool applycolor;
                double descale;
                int index;
                for (plane = 0; plane < planes;
                                             plane++)
                {
                    applycolor = ((cover & 1) != 0);
                    cover >>= 1;
                    if (applycolor)
                    {
                        descale = depth + 1.0F;
                        for (int i = 0; i < Height; i++)
                        {
                            for (int j = 0; j < Width; j++)
                            {
                                index = ImgAux.IndexOf(j, i, plane);
                                float val = ImgAux.Data[index];
                                // Example with Depth 1: original 0.6 and blurred 0.5 give 2·0.6 −
                                // 0.5 = 0.7. Each index is read once before it is written, so
                                // writing into the blur buffer does not disturb later reads.
                                double resp = descale * val -
                                    depth * res.Data[index];

                                res.Data[index] = (float)Math.Max(0, Math.Min(1, resp));
                            }
                        }
                    }
                    else
                    {
                        // Unselected planes get the unblurred sample, so only the chosen channels
                        // change.
                        float val;
                        for (int i = 0; i < res.Height; i++)
                        {
                            for (int j = 0; j < res.Width; j++)
                            {
                                index = ImgAux.IndexOf(j, i, plane);
                                val = ImgAux.Data[index];
                                res.Data[index] = val;
                            }
                        }
                    }
                }
            }
			
			ImgAux.Dispose();
			return res;			
		}

        public RGBImage Apply(RGBImage srcImg)
        {
            return Apply(srcImg, new Rectangle(0, 0, srcImg.Width, srcImg.Height));
        }

        #endregion

	}
}
