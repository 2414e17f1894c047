namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// How colours are converted between colour spaces: directly, or through the colour profiles
	/// with Little CMS.
	/// </summary>
	public enum ColorManagementEngine
	{
		None,
		Lcms,

		LittleCms = Lcms,
	}
}
