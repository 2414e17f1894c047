using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// A straight line from the first point to the second.
	/// </summary>
	public class LineVObject : ShapeVObject
	{
		public LineVObject(Pen pen) : base(pen, null)
		{
		}

		protected override void AddShape(GraphicsPath path, PointF start, PointF end)
		{
			path.AddLine(start, end);
		}
	}
}
