namespace Dalrivex.GraphicsMill.Drawing
{
	public partial class GdiGraphics
	{
		/// <summary>
		/// Draws the text with its top left corner at (x, y).
		/// </summary>
		public void DrawString(string text, Font font, SolidBrush brush, int x, int y)
		{
			using (System.Drawing.Font gdiFont = font.ToGdiplusFont())
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
				m_pGraphics.DrawString(text, gdiFont, gdiBrush, x, y);
		}

		/// <summary>
		/// Draws the text in the rectangle, placed there by the font's alignments.
		/// </summary>
		public void DrawString(string text, Font font, SolidBrush brush, int x, int y, int width, int height)
		{
			using (System.Drawing.Font gdiFont = font.ToGdiplusFont())
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
			using (System.Drawing.StringFormat format = font._CreateGdiFormat())
			{
				m_pGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
				m_pGraphics.DrawString(text, gdiFont, gdiBrush, new System.Drawing.RectangleF(x, y, width, height), format);
			}
		}
	}
}
