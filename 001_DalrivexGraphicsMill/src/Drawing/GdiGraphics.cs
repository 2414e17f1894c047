using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws on a Bitmap (Bitmap.GetGdiGraphics).
	/// </summary>
	public partial class GdiGraphics : IDisposable
	{
		private readonly System.Drawing.Graphics m_pGraphics;
		private readonly Action m_pDone;

		internal GdiGraphics(System.Drawing.Graphics graphics)
		{
			m_pGraphics = graphics;
		}

		public void DrawRectangle(Pen pen, int x, int y, int width, int height)
		{
			DrawRectangle(pen, (float)x, (float)y, (float)width, (float)height);
		}

		/// <summary>
		/// A graphics on a copy of the bitmap's pixels; done stores the copy when it is disposed.
		/// </summary>
		internal GdiGraphics(System.Drawing.Graphics graphics, Action done)
		{
			m_pGraphics = graphics;
			m_pDone = done;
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

		public void FillRectangle(SolidBrush brush, int x, int y, int width, int height)
		{
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
				m_pGraphics.FillRectangle(gdiBrush, x, y, width, height);
		}

		public void FillEllipse(SolidBrush brush, int x, int y, int width, int height)
		{
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
				m_pGraphics.FillEllipse(gdiBrush, x, y, width, height);
		}

		public void DrawPolygon(Pen pen, System.Drawing.Point[] points)
		{
			using (System.Drawing.Pen gdiPen = pen.ToGdiplusPen())
				m_pGraphics.DrawPolygon(gdiPen, points);
		}

		/// <summary>
		/// Draws the text with its top at y; x is its left edge, centre or right edge as the font's
		/// HorizontalAlignment says.
		/// </summary>
		public void DrawString(string text, Font font, SolidBrush brush, float x, float y)
		{
			using (System.Drawing.Font gdiFont = font.ToGdiplusFont())
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
			using (System.Drawing.StringFormat format = new System.Drawing.StringFormat(System.Drawing.StringFormat.GenericTypographic))
			{
				format.Alignment = font.HorizontalAlignment == HorizontalAlignment.Center ? System.Drawing.StringAlignment.Center
					: font.HorizontalAlignment == HorizontalAlignment.Right ? System.Drawing.StringAlignment.Far : System.Drawing.StringAlignment.Near;
				m_pGraphics.DrawString(text, gdiFont, gdiBrush, x, y, format);
			}
		}

		public void Dispose()
		{
			m_pGraphics.Dispose();
			if (m_pDone != null)
				m_pDone();
		}
	}
}
