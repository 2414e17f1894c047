using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Gives the handles that an edit designer shows on a selected object.
	/// </summary>
	public interface IControlPointsProvider
	{
		/// <summary>
		/// The handles, in workspace coordinates.
		/// </summary>
		PointF[] GetControlPoints();
	}
}
