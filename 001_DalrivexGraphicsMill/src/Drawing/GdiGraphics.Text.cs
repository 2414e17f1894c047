namespace Dalrivex.GraphicsMill.Drawing
{
	public partial class GdiGraphics
	{
		/// <summary>
		/// Draws the text in the rectangle, placed there by the font's alignments.
		/// </summary>
		public void DrawString(string text, Font font, Brush brush, int x, int y, int width, int height)
		{
			using (System.Drawing.Font gdiFont = font._CreateGdiFont())
			using (System.Drawing.StringFormat format = font._CreateGdiFormat())
			{
				m_pGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
				m_pGraphics.DrawString(text, gdiFont, brush._GdiBrush, new System.Drawing.RectangleF(x, y, width, height), format);
			}
		}
	}
}
