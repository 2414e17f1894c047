/*
 * Ties a RectangleRubberband to the viewer and turns points of the control into the bitmap's
 * pixels for WorkspaceMouseDown. Setting Rubberband clears the old rubberband's link to the viewer
 * before linking the new one. Both conversions measure from ImageRectangle and scale by the
 * current zoom, so any point they return is only valid until the zoom or the scrolling changes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The viewer's rubberband, and its mouse events in bitmap pixels.
	/// </summary>
	public partial class BitmapViewer
	{
		private RectangleRubberband m_pRubberband;

		/// <summary>
		/// A press over the image, in the bitmap's pixels.
		/// </summary>
		public event MouseEventHandler WorkspaceMouseDown;

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public RectangleRubberband Rubberband
		{
			get
			{
				return m_pRubberband;
			}
			set
			{
				if (m_pRubberband != null)
					m_pRubberband.m_pViewer = null;
				m_pRubberband = value;
				if (value != null)
					value.m_pViewer = this;
				Invalidate();
			}
		}

		internal PointF ControlToWorkspace(Point point)
		{
			Rectangle image = ImageRectangle;
			// The result is fractional, not floored: with the image at X 20 and zoom 2, control X
			// 30 gives workspace X 5, and control X 31 gives 5.5.
			return new PointF((point.X - image.X) / m_fltZoom, (point.Y - image.Y) / m_fltZoom);
		}

		internal Rectangle WorkspaceToControl(Rectangle rectangle)
		{
			Rectangle image = ImageRectangle;
			return Rectangle.Round(new RectangleF(image.X + rectangle.X * m_fltZoom, image.Y + rectangle.Y * m_fltZoom,
				rectangle.Width * m_fltZoom, rectangle.Height * m_fltZoom));
		}

		internal Rectangle ImageBounds
		{
			get
			{
				return ImageRectangle;
			}
		}

		/// <summary>
		/// Raises WorkspaceMouseDown.
		/// </summary>
		private void OnWorkspaceMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			// A press over an empty or absent bitmap raises no event, since ImageRectangle is then
			// empty and there are no pixels to map to.
			if (!HasImage)
				return;
			PointF point = ControlToWorkspace(e.Location);
			MouseEventHandler handler = WorkspaceMouseDown;
			if (handler != null)
				handler(this, new MouseEventArgs(e.Button, point.X, point.Y));
		}
	}
}
