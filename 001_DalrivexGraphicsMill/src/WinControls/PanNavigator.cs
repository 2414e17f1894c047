/*
 * Pans a BitmapViewer by dragging: a left press records the pointer and the scroll position, each
 * move sets the scroll position to that start minus the pointer's travel, and a release of any
 * button ends the drag.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Scrolls the viewer while the left button drags the image.
	/// </summary>
	public class PanNavigator : Navigator
	{
		private Point m_objDragStart;
		private Point m_objScrollStart;
		private bool m_bDragging;

		protected internal override void OnMouseDown(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left)
				return;
			m_bDragging = true;
			m_objDragStart = e.Location;
			m_objScrollStart = viewer.ScrollingPosition;
		}

		protected internal override void OnMouseMove(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			if (m_bDragging)
				viewer.ScrollingPosition = new Point(m_objScrollStart.X - (e.X - m_objDragStart.X), m_objScrollStart.Y - (e.Y - m_objDragStart.Y));
		}

		protected internal override void OnMouseUp(BitmapViewer viewer, System.Windows.Forms.MouseEventArgs e)
		{
			m_bDragging = false;
		}
	}
}
