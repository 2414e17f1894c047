using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws on a Bitmap (Bitmap.GetGdiGraphics).
	/// </summary>
	public class GdiGraphics : IDisposable
	{
		private readonly System.Drawing.Graphics m_pGraphics;

		internal GdiGraphics(System.Drawing.Graphics graphics)
		{
			m_pGraphics = graphics;
		}

		/// <summary>
		/// The outline of the rectangle; with an inset pen, its width lies inside the rectangle.
		/// </summary>
		public void DrawRectangle(Pen pen, int x, int y, int width, int height)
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

		/// <summary>
		/// Draws the text with its top left corner at (x, y).
		/// </summary>
		public void DrawString(string text, Font font, SolidBrush brush, int x, int y)
		{
			using (System.Drawing.Font gdiFont = font.ToGdiplusFont())
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
				m_pGraphics.DrawString(text, gdiFont, gdiBrush, x, y);
		}

		public void Dispose()
		{
			m_pGraphics.Dispose();
		}
	}
}
