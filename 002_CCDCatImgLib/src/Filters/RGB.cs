using System;

namespace CCDCatImgLib.Filters
{
    /// <summary>
    /// Float colour holder. The index constants are channel offsets within a pixel, with blue
    /// first.
    /// </summary>
    public class RGB
    {
         /// <summary>
        /// Index of red component.
        /// </summary>
        public const short R = 2;
        /// <summary>
        /// Index of green component.
        /// </summary>
        public const short G = 1;
        /// <summary>
        /// Index of blue component.
        /// </summary>
        public const short B = 0;

        // RGB components
        /// <summary>
        /// Red component.
        /// </summary>
        public float Red;
        /// <summary>
        /// Green component.
        /// </summary>
        public float Green;
        /// <summary>
        /// Blue component.
        /// </summary>
        public float Blue;
        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="RGB"/> class.
        /// </summary>
        public RGB()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="RGB"/> class.
        /// </summary>
        /// <param name="red">Red color component (0..255)</param>
        /// <param name="green">Green color component (0..255)</param>
        /// <param name="blue">Blue color component (0..255)</param>
        public RGB(float red, float green, float blue)
        {
            // Values are stored as given. ColorConverter treats these components as 0..1 values.
            Red = red;
            Green = green;
            Blue = blue;
        }
        #endregion
    }

}
