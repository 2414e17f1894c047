namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Base of the encoder options of custom codecs, which tell their media format themselves.
	/// </summary>
	public abstract class CustomEncoderOptions : EncoderOptions
	{
		protected CustomEncoderOptions()
		{
		}

		public abstract long MediaFormat
		{
			get;
		}

		internal override long _MediaFormat
		{
			get
			{
				return MediaFormat;
			}
		}
	}
}
