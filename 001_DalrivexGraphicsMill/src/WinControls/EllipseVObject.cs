using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The ellipse within the rectangle between the two points; brush null leaves it unfilled.
	/// </summary>
	public class EllipseVObject : ShapeVObject
	{
		public EllipseVObject(Pen pen, Brush brush) : base(pen, brush)
		{
		}

		protected override void AddShape(GraphicsPath path, PointF start, PointF end)
		{
			path.AddEllipse(SpannedRectangle);
		}
	}
}
