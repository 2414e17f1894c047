namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The library's internal access to an EncoderOptions object.
	/// </summary>
	internal sealed class EncoderOptionsProxy
	{
		private readonly EncoderOptions m_pOptions;

		public EncoderOptionsProxy(EncoderOptions options)
		{
			m_pOptions = options;
		}

		public long _MediaFormat
		{
			get
			{
				return m_pOptions._MediaFormat;
			}
			set
			{
				m_pOptions._MediaFormat = value;
			}
		}
	}
}
