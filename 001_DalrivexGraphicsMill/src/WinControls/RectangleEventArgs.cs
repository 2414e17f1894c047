using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	public delegate void RectangleEventHandler(object sender, RectangleEventArgs e);

	/// <summary>
	/// The rectangle that a rubberband is about to take; a handler may set another.
	/// </summary>
	public class RectangleEventArgs : System.EventArgs
	{
		private Rectangle m_objRectangle;

		public RectangleEventArgs(Rectangle rectangle)
		{
			m_objRectangle = rectangle;
		}

		public Rectangle Rectangle
		{
			get
			{
				return m_objRectangle;
			}
			set
			{
				m_objRectangle = value;
			}
		}
	}
}
