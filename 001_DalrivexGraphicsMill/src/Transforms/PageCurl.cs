using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Curls a corner of the image like a page: within a corner area of the given size, the page
	/// is rolled back from the corner's edge, baring the back colour, with the roll (the page's
	/// reverse side, in the fore colour) lying beside it. A vertical curl rolls up or down from
	/// the top or bottom edge, a horizontal one sideways from the left or right edge; the roll is
	/// widest at the corner and comes to nothing at the far side of the area.
	/// </summary>
	public class PageCurl : BitmapTransform
	{
		private System.Drawing.Size m_pSize;
		private Direction m_enuDirection;
		private Orientation m_enuOrientation;
		private RgbColor m_pBackColor;
		private RgbColor m_pForeColor;

		public PageCurl(System.Drawing.Size size, Direction direction, Orientation orientation, RgbColor backColor, RgbColor foreColor)
		{
			m_pSize = size;
			m_enuDirection = direction;
			m_enuOrientation = orientation;
			m_pBackColor = backColor;
			m_pForeColor = foreColor;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			bool right = m_enuDirection == Direction.UpRight || m_enuDirection == Direction.DownRight;
			bool down = m_enuDirection == Direction.DownLeft || m_enuDirection == Direction.DownRight;
			bool vertical = m_enuOrientation == Orientation.Vertical;
			// u runs the way the page rolls, v along the roll's axis, both from the corner.
			double rollLength = vertical ? m_pSize.Height : m_pSize.Width;
			double axisLength = vertical ? m_pSize.Width : m_pSize.Height;
			int back = m_pBackColor.ToGdiplusColor().ToArgb();
			int fore = m_pForeColor.ToGdiplusColor().ToArgb();
			int width = source.Width, height = source.Height;
			int[] pixels = GetPixels(source);
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					int fromSide = right ? width - 1 - x : x;
					int fromEnd = down ? height - 1 - y : y;
					int u = vertical ? fromEnd : fromSide;
					int v = vertical ? fromSide : fromEnd;
					if (v >= axisLength)
						continue;
					double reach = rollLength * (1 - v / axisLength) * (1 - v / axisLength);
					if (u < reach)
						pixels[y * width + x] = back;
					else if (u < 1.5 * reach)
						pixels[y * width + x] = Mix(fore, 0, 0.4 * (1 - Math.Sin(Math.PI * (u - reach) / (0.5 * reach))));
				}
				progress(y + 1, height);
			}
			return ToBitmap(pixels, width, height);
		}
	}
}
