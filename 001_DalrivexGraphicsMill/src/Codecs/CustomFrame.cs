namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the frames of custom codecs (CustomFormatReader, CustomFormatWriter).
	/// </summary>
	public abstract class CustomFrame : Frame
	{
		protected CustomFrame()
		{
		}

		/// <summary>
		/// Sets the frame's parameters; a custom reader calls it from LoadFrameParameters. The
		/// frame keeps the size, pixel format and resolution (which the loaded bitmap gets); the
		/// palette, offset and colour profile that a codec may name are not kept.
		/// </summary>
		public void InitializeCustomFrameTU(ColorPalette palette, int left, int top, int width, int height, PixelFormat pixelFormat, float horizontalResolution, float verticalResolution, object colorProfile)
		{
			_Initialize(width, height, pixelFormat, horizontalResolution, verticalResolution);
		}
	}
}
