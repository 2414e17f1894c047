using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws on a bitmap through GDI+ (Bitmap.GetGdiGraphics). Disposing it ends the drawing.
	/// </summary>
	public sealed class GdiGraphics : IDisposable
	{
		private readonly Bitmap m_pBitmap;
		private readonly System.Drawing.Graphics m_pGraphics;

		internal GdiGraphics(Bitmap bitmap)
		{
			m_pBitmap = bitmap;
			m_pGraphics = System.Drawing.Graphics.FromImage(bitmap._GdiBitmap);
		}

		/// <summary>
		/// Outlines the rectangle whose top left pixel is (x, y), width and height pixels apart.
		/// </summary>
		public void DrawRectangle(Pen pen, int x, int y, int width, int height)
		{
			using (System.Drawing.Pen gdiPen = pen.ToGdiplusPen())
				m_pGraphics.DrawRectangle(gdiPen, x, y, width, height);
		}

		public void Dispose()
		{
			m_pGraphics.Dispose();
			m_pBitmap.OnChanged(new BitmapChangedEventArgs());
		}
	}
}
