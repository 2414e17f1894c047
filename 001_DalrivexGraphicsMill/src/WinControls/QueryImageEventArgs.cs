namespace Dalrivex.GraphicsMill.WinControls
{
	public delegate void QueryImageEventHandler(object sender, QueryImageEventArgs e);

	/// <summary>
	/// Asks for the image of the next placeholder (ImagePrintDocument.QueryImage), and whether
	/// more follow.
	/// </summary>
	public class QueryImageEventArgs : System.EventArgs
	{
		private readonly PrintPlaceholder m_pPrintPlaceholder;
		private bool m_bHasMoreImages;

		public QueryImageEventArgs(PrintPlaceholder printPlaceholder)
		{
			m_pPrintPlaceholder = printPlaceholder;
		}

		public PrintPlaceholder PrintPlaceholder
		{
			get
			{
				return m_pPrintPlaceholder;
			}
		}

		public bool HasMoreImages
		{
			get
			{
				return m_bHasMoreImages;
			}
			set
			{
				m_bHasMoreImages = value;
			}
		}
	}
}
