/*
 * Lets the left button drag out a rectangle and then zooms the viewer onto it. Mouse down records
 * the start point, each move redraws the outline, and mouse up either zooms onto the rectangle or,
 * for a tiny one, doubles the zoom. The start point, the current rectangle and the dragging flag
 * carry state from one mouse event to the next.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Zooms the viewer onto the rectangle that the left button drags (outlined in two colours as
	/// it is drawn); a click without dragging doubles the zoom there.
	/// </summary>
	public class ZoomRectangleNavigator : Navigator
	{
		private System.Drawing.Color m_objOutlineColor1 = System.Drawing.Color.Black;
		private System.Drawing.Color m_objOutlineColor2 = System.Drawing.Color.White;
		private Point m_objStart;
		private Rectangle m_objRectangle;
		private bool m_bDragging;

		/// <summary>
		/// The colour of the outline's line.
		/// </summary>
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

		/// <summary>
		/// The colour of the dashes over it.
		/// </summary>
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

		protected internal override void OnMouseDown(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left)
				return;
			m_bDragging = true;
			m_objStart = e.Location;
			m_objRectangle = Rectangle.Empty;
		}

		protected internal override void OnMouseMove(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			if (!m_bDragging)
				return;
			// Erases the previous outline, widened by 2 pixels to cover the pen, and repaints at
			// once so the new outline is not drawn over the old one.
			viewer.Invalidate(Rectangle.Inflate(m_objRectangle, 2, 2));
			viewer.Update();
			// Min and max put the rectangle in order whichever way the drag goes.
			m_objRectangle = Rectangle.FromLTRB(Math.Min(m_objStart.X, e.X), Math.Min(m_objStart.Y, e.Y), Math.Max(m_objStart.X, e.X), Math.Max(m_objStart.Y, e.Y));
			using (Graphics graphics = viewer.CreateGraphics())
			using (Pen line = new Pen(m_objOutlineColor1))
			using (Pen dashes = new Pen(m_objOutlineColor2) { DashStyle = DashStyle.Dash })
			{
				graphics.DrawRectangle(line, m_objRectangle);
				graphics.DrawRectangle(dashes, m_objRectangle);
			}
		}

		protected internal override void OnMouseUp(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			if (!m_bDragging || e.Button != MouseButtons.Left)
				return;
			m_bDragging = false;
			// The outline is drawn straight onto the control, not in its paint, so a full repaint
			// is needed to remove it.
			viewer.Invalidate();
			// Under 3 pixels either way counts as a click.
			if (m_objRectangle.Width < 3 || m_objRectangle.Height < 3)
			{
				viewer.ZoomAt(e.Location, 2f);
				return;
			}
			Point centre = new Point(m_objRectangle.X + m_objRectangle.Width / 2, m_objRectangle.Y + m_objRectangle.Height / 2);
			// The smaller ratio makes the whole rectangle fit: a 400x300 client and a 100x50
			// rectangle give min(4, 6) = 4.
			float factor = Math.Min((float)viewer.ClientSize.Width / m_objRectangle.Width, (float)viewer.ClientSize.Height / m_objRectangle.Height);
			viewer.ZoomAt(centre, factor);
			// The offset from the rectangle's centre to the client's centre: with a 400x300 client
			// and centre (300,100), it is (-100,50), so scrolling moves by +100 in X and -50 in Y.
			Point moved = new Point(viewer.ClientSize.Width / 2 - centre.X, viewer.ClientSize.Height / 2 - centre.Y);
			viewer.ScrollingPosition = new Point(viewer.ScrollingPosition.X - moved.X, viewer.ScrollingPosition.Y - moved.Y);
		}
	}
}
