using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Maps between the workspace, where objects lie, and the surface they are drawn on.
	/// </summary>
	public interface ICoordinateMapper
	{
		PointF ControlToWorkspace(Point point);

		/// <summary>
		/// A new matrix, which the caller disposes.
		/// </summary>
		Matrix GetWorkspaceToControlTransform();
	}
}
