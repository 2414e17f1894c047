using System.Drawing;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The channel operations of a bitmap in place (Bitmap.Channels).
	/// </summary>
	public sealed partial class ChannelsProvider
	{
		private readonly Bitmap m_pBitmap;

		internal ChannelsProvider(Bitmap bitmap)
		{
			m_pBitmap = bitmap;
		}

		/// <summary>
		/// Removes the alpha channel: every pixel is laid over the background colour, and the bitmap
		/// becomes 24-bit RGB.
		/// </summary>
		public void DiscardAlpha(RgbColor background)
		{
			m_pBitmap.Lock();
			try
			{
				System.Drawing.Bitmap source = m_pBitmap._GdiBitmap;
				if (source == null)
					throw new Exception("The bitmap is empty.");
				System.Drawing.Bitmap result = new System.Drawing.Bitmap(source.Width, source.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
				Bitmap.CopyResolution(source, result);
				using (Graphics g = Graphics.FromImage(result))
				{
					g.Clear(background.ToGdiplusColor());
					g.DrawImage(source, new Rectangle(0, 0, source.Width, source.Height), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel);
				}
				m_pBitmap._GdiBitmap = result;
			}
			finally
			{
				m_pBitmap.Unlock();
			}
		}
	}

	public partial class Bitmap
	{
		public ChannelsProvider Channels
		{
			get
			{
				return new ChannelsProvider(this);
			}
		}
	}
}
