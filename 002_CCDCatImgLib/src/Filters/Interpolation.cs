/*
 * Cubic B-spline weight for a sample at distance x: symmetric, 2/3 at 0, 1/6 at 1 and 0 from 2
 * outward, so four neighbours per axis carry weight.
 */
namespace CCDCatImgLib.Filters
{
	public class Interpolation
	{
		/// <summary>
		/// Cubic interpolation kernel function.
		/// </summary>
		public static float BiCubicKernel(float x)
		{
			if (x > 2)
				return 0;

			float a, b, c, d;

			float xm1 = x - 1;
			float xp1 = x + 1;
			float xp2 = x + 2;

			a = ((xp2 <= 0)) ? 0 : xp2 * xp2 * xp2;
			b = ((xp1 <= 0)) ? 0 : xp1 * xp1 * xp1;
			c = ((x   <= 0)) ? 0 : x * x * x;
			d = ((xm1 <= 0)) ? 0 : xm1 * xm1 * xm1;

			return (0.16666666666f * (a - (4 * b) + (6 * c) - (4 * d)));
		}
	}
}
