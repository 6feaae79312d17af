/*
 * Holds the settings of an unsharp mask filter as read-write properties: a radius, a depth, a
 * ChannelFlag value, a copy flag and a rectangular area. The two constructors fill them, and only
 * the second sets depth and area.
 */
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Unsharp Mask
	/// </summary>
	public partial class UnsharpMask : IFilter
	{
        private float PixRadious;
        private float depth;
        private ChannelFlag channel;
        private bool bCopy;

        private Rectangle pRect;

        public float Radious
        {
            get
            {
                return PixRadious;
            }
            set
            {
                PixRadious = value;
            }
        }
        public float Depth
        {
            get
            {
                return depth;
            }
            set
            {
                depth = value;
            }
        }
        public ChannelFlag Channel
        {
            get
            {
                return channel;
            }
            set
            {
                channel = value;
            }
        }
        public bool ChannelCopy
        {
            get
            {
                return bCopy;
            }
            set
            {
                bCopy = value;
            }
        }
        public Rectangle Area
        {
            get
            {
                return pRect;
            }
            set
            {
                pRect = value;
            }
        }

		/// <summary>
		/// Radius 1, ChannelFlag.PlaneAll and copy on. Depth keeps the field default of 0, and the
		/// area stays an empty Rectangle.
		/// </summary>
		public UnsharpMask()
		{
            PixRadious = 1f;
            channel = ChannelFlag.PlaneAll;
            bCopy = true;
		}
        /// <summary>
        /// Every setting comes from the arguments, with none of the defaults applied.
        /// </summary>
        public UnsharpMask(float radious, float depth, ChannelFlag chann, bool copy, Rectangle area)
        {
            PixRadious = radious;
            this.depth = depth;
            channel = chann;
            bCopy = copy;
            pRect = area;
        }
	}
}
