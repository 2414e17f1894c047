namespace Dalrivex.GraphicsMill
{
	public delegate void BitmapChangedEventHandler(object sender, BitmapChangedEventArgs e);

	/// <summary>
	/// Raised when a bitmap's pixels have been replaced (loaded, converted, emptied).
	/// </summary>
	public class BitmapChangedEventArgs : System.EventArgs
	{
	}
}
