/*
 * Returns the owner's transformed bounds as four corners, going from top left to top right, bottom
 * right and bottom left, so a designer can draw them as a closed frame. The bounds are read afresh
 * on each call.
 */
using System.Drawing;

namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// The four corners of an object's transformed bounds.
	/// </summary>
	public class GenericControlPointsProvider : IControlPointsProvider
	{
		private readonly VObject m_pOwner;

		public GenericControlPointsProvider(VObject owner)
		{
			m_pOwner = owner;
		}

		public PointF[] GetControlPoints()
		{
			RectangleF bounds = m_pOwner.GetTransformedVObjectBounds();
			return new PointF[] { bounds.Location, new PointF(bounds.Right, bounds.Top), new PointF(bounds.Right, bounds.Bottom), new PointF(bounds.Left, bounds.Bottom) };
		}
	}
}
