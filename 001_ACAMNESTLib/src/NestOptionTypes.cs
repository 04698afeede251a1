namespace ACAMNESTLib
{
	/// <summary>
	/// Part of Library ACAMNESTLib
	/// </summary>
	public enum NestPathType : int
	{
		nestGEOMETRIES = 0,
		nestTOOLPATHS = 1,
		/// <summary>
		/// This is 2, not 0 | 1, so these values are exclusive choices rather than bits.
		/// </summary>
		nestBOTH = 2,
	}

	/// <summary>
	/// Part of Library ACAMNESTLib
	/// </summary>
	public enum NestSheetAlignment : int
	{
		nestSheetTOP = 0,
		nestSheetBOTTOM = 1,
	}
}
