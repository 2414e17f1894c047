namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Draws this bitmap into the rectangle of the destination, resized to it, in place of the
		/// pixels there (CombineMode.Paste). Only the overload with a source rectangle keeps
		/// libgdiplus from clearing the rest of the destination under SourceCopy.
		/// </summary>
		private void Paste(Bitmap destination, int x, int y, int width, int height)
		{
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(destination.m_pGdiBitmap))
			{
				g.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
				g.DrawImage(m_pGdiBitmap, new System.Drawing.Rectangle(x, y, width, height), 0, 0, m_pGdiBitmap.Width, m_pGdiBitmap.Height, System.Drawing.GraphicsUnit.Pixel);
			}
		}
	}
}
