using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Bends the image in waves: the horizontal wave, running along x, moves the columns up and
	/// down; the vertical one, running along y, moves the rows left and right. Each has an
	/// amplitude, a wavelength and a start phase in pixels. With enlargeToFit the result grows by
	/// the amplitudes so that nothing is cut off.
	/// </summary>
	public class Wave : BitmapTransform
	{
		private int m_intHorizontalAmplitude;
		private int m_intHorizontalWaveLength;
		private int m_intHorizontalStartPhase;
		private int m_intVerticalAmplitude;
		private int m_intVerticalWaveLength;
		private int m_intVerticalStartPhase;
		private WaveType m_enuWaveType;
		private RgbColor m_pBackground;
		private InterpolationMode m_enuInterpolationMode;
		private bool m_blnEnlargeToFit;

		public Wave(int horizontalAmplitude, int horizontalWaveLength, int horizontalStartPhase, int verticalAmplitude, int verticalWaveLength, int verticalStartPhase, WaveType waveType, RgbColor background, InterpolationMode interpolationMode, bool enlargeToFit)
		{
			m_intHorizontalAmplitude = horizontalAmplitude;
			m_intHorizontalWaveLength = horizontalWaveLength;
			m_intHorizontalStartPhase = horizontalStartPhase;
			m_intVerticalAmplitude = verticalAmplitude;
			m_intVerticalWaveLength = verticalWaveLength;
			m_intVerticalStartPhase = verticalStartPhase;
			m_enuWaveType = waveType;
			m_pBackground = background;
			m_enuInterpolationMode = interpolationMode;
			m_blnEnlargeToFit = enlargeToFit;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			int marginX = m_blnEnlargeToFit ? m_intVerticalAmplitude : 0;
			int marginY = m_blnEnlargeToFit ? m_intHorizontalAmplitude : 0;
			return Remap(source, source.Width + 2 * marginX, source.Height + 2 * marginY, delegate(int x, int y)
			{
				double shiftY = m_intHorizontalAmplitude * Shape((double)(x - marginX + m_intHorizontalStartPhase) / m_intHorizontalWaveLength);
				double shiftX = m_intVerticalAmplitude * Shape((double)(y - marginY + m_intVerticalStartPhase) / m_intVerticalWaveLength);
				return new System.Drawing.PointF((float)(x - marginX - shiftX), (float)(y - marginY - shiftY));
			}, m_enuInterpolationMode, m_pBackground, progress);
		}

		/// <summary>
		/// The wave's height, -1 (up) to 1 (down), at a position counted in wavelengths.
		/// </summary>
		private double Shape(double position)
		{
			double t = position - Math.Floor(position);
			switch (m_enuWaveType)
			{
				case WaveType.Square:
					return t < 0.5 ? -1 : 1;
				case WaveType.Triangle:
					return 4 * Math.Abs(t - 0.5) - 1;
				case WaveType.LeftSaw:
					return 2 * t - 1;
				case WaveType.RightSaw:
					return 1 - 2 * t;
				default:
					return Math.Sin(2 * Math.PI * t);
			}
		}
	}
}
