namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// How an ImagePrintDocument fits a picture into its placeholder.
	/// </summary>
	public enum ImageFitMode
	{
		/// <summary>
		/// The picture fills the placeholder, keeping its aspect ratio; what lies outside is cut off.
		/// </summary>
		Crop,

		/// <summary>
		/// The picture keeps its real size, reduced only where it is larger than the placeholder.
		/// </summary>
		Shrink,

		/// <summary>
		/// The picture is enlarged or reduced to the largest size that fits, keeping its aspect ratio.
		/// </summary>
		Resize,

		/// <summary>
		/// Another name of Resize.
		/// </summary>
		ZoomToFit = Resize,
	}
}
