namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Every use of ImageMagick goes through a Bitmap, so its native library is made ready here.
		/// </summary>
		static Bitmap()
		{
			MagickNative.EnsureLoaded();
		}
	}
}
