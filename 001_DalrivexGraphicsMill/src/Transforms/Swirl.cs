using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Twists the image round a centre: a point is turned by Strength / 10 radians at the centre,
	/// less further out, and not at all from half the image's larger side on.
	/// </summary>
	public class Swirl : BitmapTransform
	{
		private int m_intCenterX;
		private int m_intCenterY;
		private float m_fltStrength;
		private RgbColor m_pBackground;
		private InterpolationMode m_enuInterpolationMode;

		public Swirl(int centerX, int centerY, float strength, RgbColor background, InterpolationMode interpolationMode)
		{
			m_intCenterX = centerX;
			m_intCenterY = centerY;
			m_fltStrength = strength;
			m_pBackground = background;
			m_enuInterpolationMode = interpolationMode;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			double reach = Math.Max(source.Width, source.Height) / 2.0;
			return Remap(source, source.Width, source.Height, delegate(int x, int y)
			{
				double dx = x - m_intCenterX, dy = y - m_intCenterY;
				double distance = Math.Sqrt(dx * dx + dy * dy);
				if (distance >= reach)
					return new System.Drawing.PointF(x, y);
				double angle = m_fltStrength / 10.0 * (1 - distance / reach) * (1 - distance / reach);
				double cos = Math.Cos(angle), sin = Math.Sin(angle);
				return new System.Drawing.PointF((float)(m_intCenterX + dx * cos - dy * sin), (float)(m_intCenterY + dx * sin + dy * cos));
			}, m_enuInterpolationMode, m_pBackground, progress);
		}
	}
}
