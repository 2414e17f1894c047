using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws on a bitmap's pixels (Bitmap.GetGdiGraphics) through GDI+.
	/// </summary>
	public partial class GdiGraphics : IDisposable
	{
		private readonly System.Drawing.Graphics m_pGraphics;

		internal GdiGraphics(System.Drawing.Bitmap bitmap)
		{
			m_pGraphics = System.Drawing.Graphics.FromImage(bitmap);
			m_pGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
		}

		public void DrawRectangle(Pen pen, int x, int y, int width, int height)
		{
			DrawRectangle(pen, (float)x, (float)y, (float)width, (float)height);
		}

		/// <summary>
		/// An inset pen's outline lies inside the rectangle.
		/// </summary>
		public void DrawRectangle(Pen pen, float x, float y, float width, float height)
		{
			if (pen.Alignment == System.Drawing.Drawing2D.PenAlignment.Inset)
			{
				float half = pen._GdiPen.Width / 2;
				x += half;
				y += half;
				width -= pen._GdiPen.Width;
				height -= pen._GdiPen.Width;
			}
			m_pGraphics.DrawRectangle(pen._GdiPen, x, y, width, height);
		}

		/// <summary>
		/// Draws the text in the rectangle, placed there by the font's alignments.
		/// </summary>
		public void DrawString(string text, Font font, Brush brush, int x, int y, int width, int height)
		{
			using (System.Drawing.Font gdiFont = font._CreateGdiFont())
			using (System.Drawing.StringFormat format = font._CreateGdiFormat())
				m_pGraphics.DrawString(text, gdiFont, brush._GdiBrush, new System.Drawing.RectangleF(x, y, width, height), format);
		}

		public void Dispose()
		{
			m_pGraphics.Dispose();
		}
	}
}
