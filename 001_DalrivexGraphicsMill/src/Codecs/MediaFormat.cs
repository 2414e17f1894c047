namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The codes that tell image formats apart (FormatReader.MediaFormat, IEncoderOptions.MediaFormat,
	/// FormatManager.GetFilterString). 6 is WBMP, the code of the CWF add-on (005).
	/// </summary>
	public sealed class MediaFormat
	{
		private MediaFormat()
		{
		}

		public const long Bmp = 1L;
		public const long Jpeg = 2L;
		public const long Png = 3L;
		public const long Tiff = 4L;
		public const long Psd = 5L;
		public const long Gif = 7L;
		public const long Avi = 8L;
		public const long Swf = 9L;
	}
}
