/*
 * Gives a bitmap a colour-adjustment provider, tells whether its pixels are indexed, and lets
 * AddAlpha replace the alpha byte of every pixel.
 */
namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		public Transforms.ColorAdjustmentProvider ColorAdjustment
		{
			get
			{
				return new Transforms.ColorAdjustmentProvider(this);
			}
		}

		public bool IsIndexed
		{
			get
			{
				// A grayscale bitmap is held as 8-bit indexed in GDI+, but PixelFormat reports it
				// as Format8bppGrayScale, so it does not count as indexed here.
				return PixelFormat == PixelFormat.Format1bppIndexed || PixelFormat == PixelFormat.Format4bppIndexed || PixelFormat == PixelFormat.Format8bppIndexed;
			}
		}
	}

	public sealed partial class ChannelsProvider
	{
		/// <summary>
		/// Makes the bitmap 32-bit ARGB, every pixel of the given opacity (0-1).
		/// </summary>
		public void AddAlpha(float alpha)
		{
			m_pBitmap.Lock();
			try
			{
				System.Drawing.Bitmap source = m_pBitmap._GdiBitmap;
				if (source == null)
					throw new Exception("The bitmap is empty.");
				int[] pixels = Transforms.BitmapTransform.GetPixels(source);
				// Clamped to 0-1 and shifted into the top byte; for example, 0.5 gives
				// Math.Round(127.5), which is 128.
				int value = (int)System.Math.Round(System.Math.Max(0, System.Math.Min(1, alpha)) * 255) << 24;
				for (int i = 0; i < pixels.Length; i++)
					pixels[i] = (pixels[i] & 0xFFFFFF) | value;
				m_pBitmap._GdiBitmap = Transforms.BitmapTransform.ToBitmap(pixels, source.Width, source.Height);
			}
			finally
			{
				m_pBitmap.Unlock();
			}
		}
	}
}
