/*
 * Holds the settings of the Clean filter: a radius, clean and restore percentages, a channel mask
 * with a copy flag, an area, an invert flag and an optional minimum size. Both constructors assign
 * the percentages through their setters, so the stored fields are already converted by the time
 * the object is built.
 */
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
    public partial class Clean : IFilter
    {
        private float PixRadious;
        private float porcentIClean;
        /// <summary>
        /// These fields hold a fraction and its complement rather than a percentage.
        /// </summary>
        private float porcentClean;
        private float porcentRestore;
        private float porcentIRestore;
        private ChannelFlag channel;
        private bool bCopy;
        private Rectangle pRect;
        private bool inv;
        private bool applyminimum;
        private int minimumsize;
        

        public float Radious
        {
            get { return PixRadious; }
            set { PixRadious = value; }
        }
        public float PorcentClean
        {
            set { 
                porcentClean = value;
                // The complement is taken from the raw percentage before the next line divides it,
                // so these steps must stay in this order; 10 gives porcentIClean 0.9 and
                // porcentClean 0.1, and the default 15 for restore gives 0.85 and 0.15.
                porcentIClean = (100.0f - porcentClean) / 100.0f;
                porcentClean /= 100.0f;
            }
        }
        public float PorcentRestore
        {
            set {
                porcentRestore = value;
                porcentIRestore = (100.0f - porcentRestore) / 100.0f;
                porcentRestore /= 100.0f;
            }
        }
        public ChannelFlag Channel
        {
            get { return channel; }
            set { channel = value; }
        }
        public bool ChannelCopy
        {
            get { return bCopy; }
            set { bCopy = value; }
        }
        public Rectangle Area
        {
            get { return pRect; }
            set { pRect = value; }
        }
        public bool Inv
        {
            get { return inv; }
            set { inv = value; }
        }
        /// <summary>
        /// Write-only; applyminimum keeps the bool default false unless this is set, since neither
        /// constructor assigns it.
        /// </summary>
        public bool ApplyMinimum
        {
            set { applyminimum = value; }
        }
        public int MinimumSize
        {
            set { minimumsize = value; }
        }

        public Clean()
        {
            // The area is not assigned here, so pRect keeps the default empty Rectangle until Area
            // is set.
            PixRadious = 1.0f;
            channel = ChannelFlag.PlaneAll;
            PorcentClean = 10.0f;
            PorcentRestore = 15.0f;
            bCopy = true;
            inv = false;
            minimumsize = 19;
        }

        public Clean( float radious,float porcentclean, float porcentrestore, ChannelFlag chann, bool copy , bool inverse, Rectangle area )
        {
            PixRadious = radious;
            channel = chann;
            PorcentClean = porcentclean;
            PorcentRestore = porcentrestore;
            bCopy = copy;
            inv = inverse;
            pRect = area;
            minimumsize = 19;
        }
    }
}
