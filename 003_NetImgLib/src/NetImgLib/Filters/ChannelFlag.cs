namespace NetImgLib.Filters
{
	/// <summary>
	/// Channel flags enumeration.
	/// </summary>
	public enum ChannelFlag
	{
		/// <summary>
		/// Blue channel flag.
		/// </summary>
		PlaneBlue				= 0x0001,
		/// <summary>
		/// Green channel flag.
		/// </summary>
		PlaneGreen				= 0x0002,
		/// <summary>
		/// Red channel flag.
		/// </summary>
		PlaneRed				= 0x0004,

		/// <summary>
		/// All channel flags.
		/// </summary>
		PlaneAll				= 0x0007
	};
}
