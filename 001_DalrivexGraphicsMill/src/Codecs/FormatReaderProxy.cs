namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The library's internal access to a FormatReader's state.
	/// </summary>
	internal sealed class FormatReaderProxy
	{
		private readonly FormatReader m_pReader;

		public FormatReaderProxy(FormatReader reader)
		{
			m_pReader = reader;
		}

		public int _FrameCount
		{
			get
			{
				return m_pReader._FrameCount;
			}
			set
			{
				m_pReader._FrameCount = value;
			}
		}
	}
}
