namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// The transforms of a bitmap in place (Bitmap.Transforms).
	/// </summary>
	public sealed partial class TransformsProvider
	{
		private readonly Bitmap m_pBitmap;

		internal TransformsProvider(Bitmap bitmap)
		{
			m_pBitmap = bitmap;
		}

		/// <summary>
		/// Resamples the bitmap to width x height. An indexed bitmap becomes 24-bit RGB, as GDI+
		/// draws into no indexed format.
		/// </summary>
		public void Resize(int width, int height)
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
				System.Drawing.Imaging.PixelFormat format = source.PixelFormat;
				if ((format & System.Drawing.Imaging.PixelFormat.Indexed) != 0)
					format = System.Drawing.Imaging.PixelFormat.Format24bppRgb;
				m_pBitmap._GdiBitmap = ColorManagementProvider.Redraw(source, width, height, format);
			}
			finally
			{
				m_pBitmap.Unlock();
			}
		}
	}
}
