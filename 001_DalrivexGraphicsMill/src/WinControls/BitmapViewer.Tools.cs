using System;
using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The viewer's Zoomed event, and what its navigators and rubberband use to
	/// map the control's points onto the image.
	/// </summary>
	public partial class BitmapViewer
	{
		public event EventHandler Zoomed;

		protected virtual void OnZoomed(EventArgs e)
		{
			if (Zoomed != null)
				Zoomed(this, e);
		}

		/// <summary>
		/// The image pixel under a point of the control.
		/// </summary>
		internal Point ControlToImage(Point point)
		{
			Rectangle image = ImageRectangle;
			return new Point((int)Math.Floor((point.X - image.X) / m_fltZoom), (int)Math.Floor((point.Y - image.Y) / m_fltZoom));
		}

		/// <summary>
		/// Where a rectangle of image pixels shows in the control.
		/// </summary>
		internal Rectangle ImageToControl(Rectangle rectangle)
		{
			Rectangle image = ImageRectangle;
			return Rectangle.FromLTRB(image.X + (int)Math.Round(rectangle.Left * m_fltZoom), image.Y + (int)Math.Round(rectangle.Top * m_fltZoom),
				image.X + (int)Math.Round(rectangle.Right * m_fltZoom), image.Y + (int)Math.Round(rectangle.Bottom * m_fltZoom));
		}

		/// <summary>
		/// Multiplies the zoom by factor, keeping the image pixel under point where it is.
		/// </summary>
		internal void ZoomAt(Point point, float factor)
		{
			Point pixel = ControlToImage(point);
			ZoomMode = ZoomMode.None;
			Zoom = m_fltZoom * factor;
			ScrollingPosition = new Point((int)(pixel.X * m_fltZoom) - point.X, (int)(pixel.Y * m_fltZoom) - point.Y);
		}
	}
}
