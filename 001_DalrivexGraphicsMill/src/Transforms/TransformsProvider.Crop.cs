namespace Dalrivex.GraphicsMill.Transforms
{
	public sealed partial class TransformsProvider
	{
		/// <summary>
		/// Keeps the rectangle (x, y, width, height), which lies inside the bitmap.
		/// </summary>
		public void Crop(int x, int y, int width, int height)
		{
			new Dalrivex.GraphicsMill.Transforms.Crop(new System.Drawing.Rectangle(x, y, width, height)).ApplyTransform(m_pBitmap);
		}

		/// <summary>
		/// Keeps the rectangle (x, y, width, height) of the bitmap; what of it lies outside the
		/// bitmap is filled with background.
		/// </summary>
		public void Crop(int x, int y, int width, int height, RgbColor background)
		{
			if (width <= 0)
				throw new System.ArgumentOutOfRangeException("width");
			if (height <= 0)
				throw new System.ArgumentOutOfRangeException("height");

			m_pBitmap.Lock();
			try
			{
				System.Drawing.Bitmap source = m_pBitmap._GdiBitmap;
				if (source == null)
					throw new Exception("The bitmap is empty.");
				System.Drawing.Bitmap result = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(result))
				{
					g.Clear(background.ToGdiplusColor());
					g.DrawImage(source, new System.Drawing.Rectangle(-x, -y, source.Width, source.Height));
				}
				m_pBitmap._GdiBitmap = result;
			}
			finally
			{
				m_pBitmap.Unlock();
			}
		}
	}
}
