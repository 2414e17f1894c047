using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A rectangle between the two points; brush null leaves it unfilled.
	/// </summary>
	public class RectangleVObject : ShapeVObject
	{
		public RectangleVObject(Pen pen, Brush brush) : base(pen, brush)
		{
		}

		protected override void AddShape(GraphicsPath path, PointF start, PointF end)
		{
			path.AddRectangle(SpannedRectangle);
		}
	}
}
