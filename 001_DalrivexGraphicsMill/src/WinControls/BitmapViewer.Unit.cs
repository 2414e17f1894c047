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
			PointF workspace = ControlToWorkspace(point);
			return new PointF((float)Math.Floor(workspace.X), (float)Math.Floor(workspace.Y));
		}
	}
}
