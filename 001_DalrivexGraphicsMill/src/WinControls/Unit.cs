namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The unit of workspace coordinates (BitmapViewer.ControlToWorkspace): image pixels.
	/// </summary>
	public enum Unit
	{
		Pixel = 0,
	}
}
