/*
 * Stacks equal-sized Raw2D planes along a level index, as the min/max pyramids in Raw2D. Sizes are
 * read from level 0, so a stack needs at least one level before getXsize or getYsize. wipecopy
 * returns early on a null or empty source, reallocates when any dimension differs, then copies
 * plane by plane.
 */
namespace NetImgLib.RealImgFilters
{
	public class Raw3D
	{
		public float dummy;

		private Raw2D[] z;
		private int zsize;

		public Raw3D()
		{
		}

		public void sizer(int ixsize, int iysize, int izsize)
		{
			z = new Raw2D[izsize];
			zsize = izsize;
			for (int i=0; i<zsize; i++) 
			{
				z[i] = new Raw2D();
				z[i].sizer(ixsize, iysize);
			}
		}

		public void sizer(ref Raw3D src)
		{
			zsize = src.getZsize();
			z = new Raw2D[zsize];

			for (int i=0; i<zsize; i++) 
			{
				z[i] = new Raw2D();
				z[i].sizer(src.getXsize(), src.getYsize());
			}
		}

		public int getZsize()
		{
			return zsize;
		}
		public int getYsize()
		{
			return z[0].getYsize();
		}
		public int getXsize()
		{
			return z[0].getXsize();
		}
		public float get(int ix, int iy, int canal, int iz)
		{
			return z[iz].get(ix, iy, canal);
		}
		public void put(int ix, int iy, int canal, int iz, float val)
		{
			z[iz].put(ix, iy, canal, val);
		}

		public void wipecopy(ref Raw3D src)
		{
			if (src == null) return;
			if (src.zsize == 0) return;
			if (src.getZsize() != this.zsize || src.getYsize() != this.z[0].getYsize() || src.getXsize() != this.getXsize()) this.sizer(ref src);
			
			int n = this.getZsize();
			for(int i=0;i<n;i++)
			{
				this.z[i].wipecopy(ref src.z[i]);
			}
		}	
	}
}
