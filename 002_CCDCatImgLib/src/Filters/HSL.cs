namespace CCDCatImgLib.Filters
{
    /// <summary>
    /// HSL color representation.
    /// </summary>
    public class HSL
    {
        /// <summary>
        /// Hue value (0..359).
        /// </summary>
        public int Hue;
        /// <summary>
        /// Saturation value (0..1).
        /// </summary>
        public double Saturation;
        /// <summary>
        /// Luminance value (0..1).
        /// </summary>
        public double Luminance;

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="HSL"/> class.
        /// </summary>
        public HSL()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HSL"/> class.
        /// </summary>		
        /// <param name="hue">Hue value (0..359)</param>
        /// <param name="saturation">Saturation value (0..1)</param>
        /// <param name="luminance">Luminance tvalue (0..1)</param>
        public HSL(int hue, double saturation, double luminance)
        {
            // Values are stored without clamping. RGB2HSL writes hue as h * 360 truncated to int,
            // and HSL2RGB divides hue by 360.
            Hue = hue;
            Saturation = saturation;
            Luminance = luminance;
        }
        #endregion
    }
}
