using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Ripples round a drop fallen at a centre: within the radius every point is pushed to or from
	/// the centre by up to Amplitude pixels, in rings WaveLength pixels apart that calm towards the
	/// radius.
	/// </summary>
	public class WaterDrop : BitmapTransform
	{
		private int m_intCenterX;
		private int m_intCenterY;
		private float m_fltRadius;
		private float m_fltAmplitude;
		private float m_fltWaveLength;
		private RgbColor m_pBackground;
		private InterpolationMode m_enuInterpolationMode;

		public WaterDrop(int centerX, int centerY, float radius, float amplitude, float waveLength, RgbColor background, InterpolationMode interpolationMode)
		{
			m_intCenterX = centerX;
			m_intCenterY = centerY;
			m_fltRadius = radius;
			m_fltAmplitude = amplitude;
			m_fltWaveLength = waveLength;
			m_pBackground = background;
			m_enuInterpolationMode = interpolationMode;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			return Remap(source, source.Width, source.Height, delegate(int x, int y)
			{
				double dx = x - m_intCenterX, dy = y - m_intCenterY;
				double distance = Math.Sqrt(dx * dx + dy * dy);
				if (distance == 0 || distance >= m_fltRadius)
					return new System.Drawing.PointF(x, y);
				double shift = m_fltAmplitude * Math.Sin(2 * Math.PI * distance / m_fltWaveLength) * (1 - distance / m_fltRadius);
				return new System.Drawing.PointF((float)(x + dx / distance * shift), (float)(y + dy / distance * shift));
			}, m_enuInterpolationMode, m_pBackground, progress);
		}
	}
}
