namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The library's internal access to a FormatWriter's state.
	/// </summary>
	internal sealed class FormatWriterProxy
	{
		private readonly FormatWriter m_pWriter;

		public FormatWriterProxy(FormatWriter writer)
		{
			m_pWriter = writer;
		}

		public bool _Opened
		{
			get
			{
				return m_pWriter._Opened;
			}
		}

		public int _WrittenFrameCount
		{
			get
			{
				return m_pWriter._WrittenFrameCount;
			}
		}
	}
}
