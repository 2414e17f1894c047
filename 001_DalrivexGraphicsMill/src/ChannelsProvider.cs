namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The operations on a bitmap's channels (Bitmap.Channels).
	/// </summary>
	public sealed partial class ChannelsProvider
	{
		private readonly Bitmap m_pBitmap;

		internal ChannelsProvider(Bitmap bitmap)
		{
			m_pBitmap = bitmap;
		}

		/// <summary>
		/// Blends the pixels over the background colour and drops the alpha channel: the bitmap
		/// becomes 24-bit RGB.
		/// </summary>
		public void DiscardAlpha(Color background)
		{
			m_pBitmap.Lock();
			try
			{
				System.Drawing.Bitmap source = m_pBitmap._GdiBitmap;
				if (source == null)
					throw new Exception("The bitmap is empty.");
				System.Drawing.Bitmap result = new System.Drawing.Bitmap(source.Width, source.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				result.SetResolution(source.HorizontalResolution, source.VerticalResolution);
				using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(result))
				{
					graphics.Clear(background.ToGdiplusColor());
					graphics.DrawImage(source, new System.Drawing.Rectangle(0, 0, source.Width, source.Height));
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
