namespace CCDCatImgLib.Imaging
{
	/// <summary>
	/// Channel a histogram works on; B, G and R are plane indexes.
	/// </summary>
	public enum opMode
	{
		B = 0,
		G = 1,
		R = 2,
		All = 3
	}
}
