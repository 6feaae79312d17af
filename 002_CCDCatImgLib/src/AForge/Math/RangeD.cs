using System;
namespace AForge.Math
{
	/// <summary>
	/// Describes a double range with min and max values.
	/// </summary>
    public struct RangeD
    {
        /// <summary>
        /// This is a mutable struct, so a copy returned from a property is independent: changing
        /// Min on the copy leaves the source unchanged.
        /// </summary>
        private double min;
        private double max;

        /// <summary>
        /// Minimum value of the range.
        /// </summary>
        public double Min
        {
            get { return min; }
            set { min = value; }
        }
        /// <summary>
        /// Maximum value of the range.
        /// </summary>
        public double Max
        {
            get { return max; }
            set { max = value; }
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="RangeD"/> struct.
        /// </summary>
        /// <param name="min">Minimum value.</param>
        /// <param name="max">Maximum value.</param>
        /// <remarks>The constructor does not check if specified <b>min</b> value is greater
        /// then <b>max</b> value or not. This check should be done by the caller.</remarks>
        public RangeD(double min, double max)
        {
            // Min greater than max is stored as given.
            this.min = min;
            this.max = max;
        }
    }
}
