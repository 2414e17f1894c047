using System;
using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	public partial class BitmapViewer
	{
		/// <summary>
		/// The point of the image under a point of the control, in whole pixels.
		/// </summary>
		public PointF ControlToWorkspace(Point point, Unit unit)
		{
			Rectangle image = ImageRectangle;
			return new PointF((float)Math.Floor((point.X - image.X) / m_fltZoom), (float)Math.Floor((point.Y - image.Y) / m_fltZoom));
		}
	}
}
