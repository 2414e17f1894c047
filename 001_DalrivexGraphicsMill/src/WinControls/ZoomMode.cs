namespace Dalrivex.GraphicsMill.WinControls
{
	public enum ZoomMode
	{
		/// <summary>
		/// The Zoom property is kept as it is.
		/// </summary>
		None = 0,

		/// <summary>
		/// The whole image fits the control, keeping its aspect ratio; it is never enlarged.
		/// </summary>
		BestFit = 1,

		/// <summary>
		/// The whole image fits the control, keeping its aspect ratio, enlarged or reduced.
		/// </summary>
		AspectRatioFit = 2,

		/// <summary>
		/// The image's width fills the control.
		/// </summary>
		FitToWidth = 3,

		/// <summary>
		/// The image's height fills the control.
		/// </summary>
		FitToHeight = 4,

		/// <summary>
		/// The image at its own size (zoom 1).
		/// </summary>
		ActualSize = 5,

		/// <summary>
		/// Another name of BestFit.
		/// </summary>
		ThumbnailView = BestFit,

		/// <summary>
		/// Another name of AspectRatioFit: the image is sized to the control.
		/// </summary>
		Autosize = AspectRatioFit,

		/// <summary>
		/// Another name of None.
		/// </summary>
		Normal = None,
	}
}
