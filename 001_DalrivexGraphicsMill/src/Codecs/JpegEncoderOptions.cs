namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// How an image is written as JPEG: quality 0 to 100, progressive or not.
	/// </summary>
	public class JpegEncoderOptions : EncoderOptions
	{
		private int m_intQuality;
		private bool m_blnProgressive;

		public JpegEncoderOptions(int quality, bool progressive)
		{
			_MediaFormat = Codecs.MediaFormat.Jpeg;
			m_intQuality = quality;
			m_blnProgressive = progressive;
		}

		public override Frame ToFrame()
		{
			return new JpegFrame(m_intQuality, m_blnProgressive);
		}
	}

	/// <summary>
	/// A frame that carries the JPEG settings to the JPEG writer.
	/// </summary>
	public class JpegFrame : Frame
	{
		internal readonly int _Quality;
		internal readonly bool _Progressive;

		internal JpegFrame(int quality, bool progressive)
		{
			_Quality = quality;
			_Progressive = progressive;
		}
	}

	/// <summary>
	/// How an image is written as GIF.
	/// </summary>
	public class GifEncoderOptions : EncoderOptions
	{
		public GifEncoderOptions()
		{
			_MediaFormat = Codecs.MediaFormat.Gif;
		}

		public override Frame ToFrame()
		{
			return new GifFrame();
		}
	}
}
