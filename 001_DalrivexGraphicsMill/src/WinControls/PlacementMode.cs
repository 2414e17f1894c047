namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// How an ImagePrintDocument lays its placeholders out on the pages.
	/// </summary>
	public enum PlacementMode
	{
		/// <summary>
		/// One placeholder a page, in the middle of the page.
		/// </summary>
		Normal,

		/// <summary>
		/// As many placeholders a page as fit, in rows from the top left corner.
		/// </summary>
		PrintMultipleImages,

		/// <summary>
		/// The placeholders, all of one size, in a grid of that cell, as many a page as fit.
		/// </summary>
		PrintByTemplate,
	}
}
