using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Makes the image look like a raised button: a border of the given width along its edges is
	/// lightened where it faces the light and darkened where it faces away, each side only when
	/// its flag is set.
	/// </summary>
	public class Buttonize : BitmapTransform
	{
		private int m_intBorderWidth;
		private FadeType m_enuFadeType;
		private Direction m_enuLightDirection;
		private bool m_blnHighlight;
		private bool m_blnShadow;

		public Buttonize(int borderWidth, FadeType fadeType, Direction lightDirection, bool highlight, bool shadow)
		{
			m_intBorderWidth = borderWidth;
			m_enuFadeType = fadeType;
			m_enuLightDirection = lightDirection;
			m_blnHighlight = highlight;
			m_blnShadow = shadow;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			bool lightFromLeft = m_enuLightDirection == Direction.UpLeft || m_enuLightDirection == Direction.DownLeft;
			bool lightFromTop = m_enuLightDirection == Direction.UpLeft || m_enuLightDirection == Direction.UpRight;
			int width = source.Width, height = source.Height;
			int[] pixels = GetPixels(source);
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					// The nearest edge decides the shade, so the corners are split on the diagonal.
					int distance = Math.Min(Math.Min(x, width - 1 - x), Math.Min(y, height - 1 - y));
					if (distance >= m_intBorderWidth)
						continue;
					bool lit = distance == x ? lightFromLeft : distance == width - 1 - x ? !lightFromLeft : distance == y ? lightFromTop : !lightFromTop;
					if (lit ? !m_blnHighlight : !m_blnShadow)
						continue;
					double amount = m_enuFadeType == FadeType.Solid ? 0.5 : 0.5 * (1 - (double)distance / m_intBorderWidth);
					pixels[y * width + x] = Mix(pixels[y * width + x], lit ? -1 : 0, amount);
				}
				progress(y + 1, height);
			}
			return ToBitmap(pixels, width, height);
		}
	}
}
