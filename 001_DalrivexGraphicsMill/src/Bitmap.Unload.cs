namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Lets go of the pixels: the bitmap is empty (its viewers show nothing) and can be loaded
		/// again.
		/// </summary>
		public void Unload()
		{
			_GdiBitmap = null;
			OnChanged(new BitmapChangedEventArgs());
		}
	}
}
