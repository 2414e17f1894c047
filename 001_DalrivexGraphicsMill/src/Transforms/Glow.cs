using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Lays a halo of a colour around the opaque parts of the image, reaching Spread pixels out;
	/// Intensity makes it stronger. With enlarge, the result grows by Spread on every side, so the
	/// halo shows around an image that is opaque to its edges.
	/// </summary>
	public class Glow : BitmapTransform
	{
		private Color m_pColor;
		private float m_fltIntensity;
		private float m_fltSpread;
		private bool m_blnEnlarge;

		public Glow(Color color, float intensity, float spread, bool enlarge)
		{
			m_pColor = color;
			m_fltIntensity = intensity;
			m_fltSpread = spread;
			m_blnEnlarge = enlarge;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			int spread = (int)Math.Ceiling(m_fltSpread);
			int margin = m_blnEnlarge ? spread : 0;
			int width = source.Width + 2 * margin;
			int height = source.Height + 2 * margin;
			int[] pixels = GetPixels(source);

			// The image's opacity on the result's canvas, blurred out by the spread.
			float[] mask = new float[width * height];
			for (int y = 0; y < source.Height; y++)
				for (int x = 0; x < source.Width; x++)
					mask[(y + margin) * width + x + margin] = ((pixels[y * source.Width + x] >> 24) & 0xFF) / 255f;
			mask = Blur(Blur(mask, height, width, 1, width, spread), width, height, width, 1, spread);

			int glow = m_pColor.ToGdiplusColor().ToArgb();
			int[] result = new int[width * height];
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					int sx = x - margin, sy = y - margin;
					int top = sx >= 0 && sy >= 0 && sx < source.Width && sy < source.Height ? pixels[sy * source.Width + sx] : 0;
					double topAlpha = ((top >> 24) & 0xFF) / 255.0;
					double glowAlpha = Math.Min(1.0, mask[y * width + x] * m_fltIntensity) * (1 - topAlpha);
					double alpha = topAlpha + glowAlpha;
					int value = (int)Math.Round(alpha * 255) << 24;
					for (int channel = 0; alpha > 0 && channel < 3; channel++)
						value |= (int)Math.Round((((top >> (8 * channel)) & 0xFF) * topAlpha + ((glow >> (8 * channel)) & 0xFF) * glowAlpha) / alpha) << (8 * channel);
					result[y * width + x] = value;
				}
				progress(y + 1, height);
			}
			return ToBitmap(result, width, height);
		}

		/// <summary>
		/// Averages each value with those up to radius away along its line (a row or a column).
		/// </summary>
		private static float[] Blur(float[] values, int lines, int length, int step, int lineStep, int radius)
		{
			float[] result = new float[values.Length];
			double[] sums = new double[length + 1];
			for (int line = 0; line < lines; line++)
			{
				for (int i = 0; i < length; i++)
					sums[i + 1] = sums[i] + values[line * lineStep + i * step];
				for (int i = 0; i < length; i++)
					result[line * lineStep + i * step] = (float)((sums[Math.Min(length, i + radius + 1)] - sums[Math.Max(0, i - radius)]) / (2 * radius + 1));
			}
			return result;
		}
	}
}
