namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// How an image is written into a Flash (SWF) file: losslessly (Zip) or as JPEG at a quality
	/// of 0 to 100.
	/// </summary>
	public class SwfEncoderOptions : EncoderOptions
	{
		private CompressionType m_enuCompression = CompressionType.Zip;
		private int m_intQuality = 60;

		public SwfEncoderOptions()
		{
			_MediaFormat = Codecs.MediaFormat.Swf;
		}

		public CompressionType Compression
		{
			get
			{
				return m_enuCompression;
			}
			set
			{
				m_enuCompression = value;
			}
		}

		public int Quality
		{
			get
			{
				return m_intQuality;
			}
			set
			{
				m_intQuality = value;
			}
		}

		/// <summary>
		/// A frame that carries these settings to the SWF writer.
		/// </summary>
		public override Frame ToFrame()
		{
			return new SwfFrame(this);
		}
	}
}
