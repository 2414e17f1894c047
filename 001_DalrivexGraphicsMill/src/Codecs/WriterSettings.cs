namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The file formats that the image readers and writers name.
	/// </summary>
	public enum FileFormat
	{
		Unknown,
		Bmp,
		Jpeg,
		Png,
		Tiff,
		Gif,
		Psd,
	}

	/// <summary>
	/// Settings of an ImageWriter: the format it writes (Bitmap.Save takes them too).
	/// </summary>
	public abstract class WriterSettings : IEncoderOptions
	{
		internal abstract long _MediaFormat
		{
			get;
		}

		long IEncoderOptions.MediaFormat
		{
			get
			{
				return _MediaFormat;
			}
		}

		Frame IEncoderOptions.ToFrame()
		{
			using (FormatWriter writer = FormatManager.CreateFormatWriter(_MediaFormat))
				return (Frame)writer.GetEmptyFrame();
		}
	}

	public class JpegSettings : WriterSettings
	{
		internal override long _MediaFormat
		{
			get
			{
				return MediaFormat.Jpeg;
			}
		}
	}

	public class PngSettings : WriterSettings
	{
		internal override long _MediaFormat
		{
			get
			{
				return MediaFormat.Png;
			}
		}
	}

	public class TiffSettings : WriterSettings
	{
		internal override long _MediaFormat
		{
			get
			{
				return MediaFormat.Tiff;
			}
		}
	}

	public class BmpSettings : WriterSettings
	{
		internal override long _MediaFormat
		{
			get
			{
				return MediaFormat.Bmp;
			}
		}
	}
}
