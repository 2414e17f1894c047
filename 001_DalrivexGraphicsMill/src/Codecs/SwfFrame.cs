namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// An image for the SWF writer, with the settings it is written with.
	/// </summary>
	internal sealed class SwfFrame : Frame
	{
		private SwfEncoderOptions m_pOptions;

		public SwfFrame(SwfEncoderOptions options)
		{
			m_pOptions = options;
		}

		protected internal override IEncoderOptions CreateEmptyEncoderOptions()
		{
			return new SwfEncoderOptions();
		}

		protected internal override void OnExportEncoderOptions(IEncoderOptions options)
		{
			((SwfEncoderOptions)options).Compression = m_pOptions.Compression;
			((SwfEncoderOptions)options).Quality = m_pOptions.Quality;
		}
	}
}
