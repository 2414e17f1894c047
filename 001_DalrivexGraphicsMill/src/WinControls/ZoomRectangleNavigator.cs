using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The left button drags a rectangle over the image, outlined in dashes of OutlineColor1 and
	/// OutlineColor2; when it is let go, the viewer zooms so that the rectangle fills it.
	/// </summary>
	public class ZoomRectangleNavigator : Navigator
	{
		private System.Drawing.Color m_objOutlineColor1 = System.Drawing.Color.Black;
		private System.Drawing.Color m_objOutlineColor2 = System.Drawing.Color.White;
		private Point m_objStart;
		private bool m_bDragging;

		public System.Drawing.Color OutlineColor1
		{
			get
			{
				return m_objOutlineColor1;
			}
			set
			{
				m_objOutlineColor1 = value;
			}
		}

		public System.Drawing.Color OutlineColor2
		{
			get
			{
				return m_objOutlineColor2;
			}
			set
			{
				m_objOutlineColor2 = value;
			}
		}

		protected internal override void OnMouseDown(BitmapViewer viewer, MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left)
				return;
			m_bDragging = true;
			m_objStart = e.Location;
		}

		protected internal override void OnMouseMove(BitmapViewer viewer, MouseEventArgs e)
		{
			if (!m_bDragging)
				return;
			viewer.Refresh();
			Rectangle outline = Outline(e.Location);
			using (Graphics graphics = viewer.CreateGraphics())
			using (Pen pen1 = new Pen(m_objOutlineColor1))
			using (Pen pen2 = new Pen(m_objOutlineColor2))
			{
				pen2.DashStyle = DashStyle.Dash;
				graphics.DrawRectangle(pen1, outline);
				graphics.DrawRectangle(pen2, outline);
			}
		}

		protected internal override void OnMouseUp(BitmapViewer viewer, MouseEventArgs e)
		{
			if (!m_bDragging)
				return;
			m_bDragging = false;
			Rectangle outline = Outline(e.Location);
			if (outline.Width < 2 || outline.Height < 2)
			{
				viewer.Invalidate();
				return;
			}
			Point corner = viewer.ControlToImage(outline.Location);
			float zoom = viewer.Zoom * Math.Min((float)viewer.ClientSize.Width / outline.Width, (float)viewer.ClientSize.Height / outline.Height);
			viewer.ZoomMode = ZoomMode.None;
			viewer.Zoom = zoom;
			viewer.ScrollingPosition = new Point((int)(corner.X * viewer.Zoom), (int)(corner.Y * viewer.Zoom));
		}

		private Rectangle Outline(Point end)
		{
			return Rectangle.FromLTRB(Math.Min(m_objStart.X, end.X), Math.Min(m_objStart.Y, end.Y), Math.Max(m_objStart.X, end.X), Math.Max(m_objStart.Y, end.Y));
		}
	}
}
