namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// A page of a TIFF file, with its compression.
	/// </summary>
	public class TiffFrame : Frame
	{
		private CompressionType m_enuCompression = CompressionType.Lzw;

		public TiffFrame()
		{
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
	}
}
