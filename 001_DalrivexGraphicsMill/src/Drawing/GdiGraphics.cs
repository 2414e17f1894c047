using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws on a bitmap's pixels with GDI+ (Bitmap.GetGdiGraphics); dispose it when done.
	/// </summary>
	public class GdiGraphics : IDisposable
	{
		private readonly System.Drawing.Graphics m_pGraphics;

		internal GdiGraphics(System.Drawing.Graphics graphics)
		{
			m_pGraphics = graphics;
		}

		/// <summary>
		/// Draws the text with its top left corner at (x, y).
		/// </summary>
		public void DrawString(string text, Font font, SolidBrush brush, float x, float y)
		{
			if (font == null)
				throw new ArgumentNullException("font");
			if (brush == null)
				throw new ArgumentNullException("brush");
			using (System.Drawing.SolidBrush gdiBrush = new System.Drawing.SolidBrush(brush.Color.ToGdiplusColor()))
				m_pGraphics.DrawString(text, (System.Drawing.Font)font, gdiBrush, x, y);
		}

		public void Dispose()
		{
			m_pGraphics.Dispose();
		}
	}
}
