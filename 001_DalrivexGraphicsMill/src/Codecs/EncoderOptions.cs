namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the encoder options of the library's formats; the media format is set through
	/// EncoderOptionsProxy.
	/// </summary>
	public abstract class EncoderOptions : IEncoderOptions
	{
		private long m_lngMediaFormat;

		public abstract Frame ToFrame();

		long IEncoderOptions.MediaFormat
		{
			get
			{
				return _MediaFormat;
			}
		}

		internal virtual long _MediaFormat
		{
			get
			{
				return m_lngMediaFormat;
			}
			set
			{
				m_lngMediaFormat = value;
			}
		}
	}
}
