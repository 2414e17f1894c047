using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Sways the image to and fro along a diagonal direction: each line across that direction is
	/// shifted along it by up to Radius pixels, the shift running round a circle of that radius as
	/// the lines go by.
	/// </summary>
	public partial class Waddle : BitmapTransform
	{
		private float m_fltRadius;
		private Direction m_enuDirection;

		public Waddle(float radius, Direction direction)
		{
			m_fltRadius = radius;
			m_enuDirection = direction;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			double dx = (m_enuDirection == Direction.UpLeft || m_enuDirection == Direction.DownLeft ? -1 : 1) * Math.Sqrt(0.5);
			double dy = (m_enuDirection == Direction.UpLeft || m_enuDirection == Direction.UpRight ? -1 : 1) * Math.Sqrt(0.5);
			return Remap(source, source.Width, source.Height, delegate(int x, int y)
			{
				// The lines are counted the same way for opposite arrows, so the sway runs the way the arrow points.
				double shift = m_fltRadius * Math.Sin((x * dy - y * dx) * Math.Sign(dx) / m_fltRadius);
				return new System.Drawing.PointF((float)(x - shift * dx), (float)(y - shift * dy));
			}, InterpolationMode.Medium, null, progress);
		}
	}
}
