using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws on a Bitmap (Bitmap.GetGdiGraphics).
	/// </summary>
	public partial class GdiGraphics : IDisposable
	{
		private readonly System.Drawing.Graphics m_pGraphics;

		internal GdiGraphics(System.Drawing.Graphics graphics)
		{
			m_pGraphics = graphics;
		}

		public void DrawRectangle(Pen pen, int x, int y, int width, int height)
		{
			DrawRectangle(pen, (float)x, (float)y, (float)width, (float)height);
		}

		/// <summary>
		/// The outline of the rectangle; with an inset pen, its width lies inside the rectangle.
		/// </summary>
		public void DrawRectangle(Pen pen, float x, float y, float width, float height)
		{
			using (System.Drawing.Pen gdiPen = pen.ToGdiplusPen())
			{
				if (pen.Alignment == System.Drawing.Drawing2D.PenAlignment.Inset)
				{
					float inset = gdiPen.Width / 2f;
					gdiPen.Alignment = System.Drawing.Drawing2D.PenAlignment.Center;
					m_pGraphics.DrawRectangle(gdiPen, x + inset, y + inset, width - 2 * inset, height - 2 * inset);
				}
				else
					m_pGraphics.DrawRectangle(gdiPen, x, y, width, height);
			}
		}

		public void Dispose()
		{
			m_pGraphics.Dispose();
		}
	}
}
