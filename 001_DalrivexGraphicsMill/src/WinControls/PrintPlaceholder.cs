using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A picture to print, the room it takes on the page (in hundredths of an inch; empty for the
	/// document's default) and the text printed under it.
	/// </summary>
	public class PrintPlaceholder
	{
		private Size m_pSize;
		private Bitmap m_pImage;
		private string m_strFooter;

		public Size Size
		{
			get
			{
				return m_pSize;
			}
			set
			{
				m_pSize = value;
			}
		}

		public Bitmap Image
		{
			get
			{
				return m_pImage;
			}
			set
			{
				m_pImage = value;
			}
		}

		public string Footer
		{
			get
			{
				return m_strFooter;
			}
			set
			{
				m_strFooter = value;
			}
		}
	}
}
