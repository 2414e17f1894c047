using System;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	public delegate void MouseEventHandler(object sender, MouseEventArgs e);

	/// <summary>
	/// A mouse event over a BitmapViewer: X and Y are in the bitmap's pixels (the workspace).
	/// </summary>
	public class MouseEventArgs : EventArgs
	{
		private readonly MouseButtons m_enuButton;
		private readonly float m_fltX;
		private readonly float m_fltY;

		public MouseEventArgs(MouseButtons button, float x, float y)
		{
			m_enuButton = button;
			m_fltX = x;
			m_fltY = y;
		}

		public MouseButtons Button
		{
			get
			{
				return m_enuButton;
			}
		}

		public float X
		{
			get
			{
				return m_fltX;
			}
		}

		public float Y
		{
			get
			{
				return m_fltY;
			}
		}
	}
}
