using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// The pixel format and colour conversions of a bitmap in place (Bitmap.ColorManagement).
	/// </summary>
	public sealed partial class ColorManagementProvider
	{
		private readonly Bitmap m_pBitmap;

		internal ColorManagementProvider(Bitmap bitmap)
		{
			m_pBitmap = bitmap;
		}

		/// <summary>
		/// Converts the bitmap to an RGB format, or to 1-bit black and white (palette black,
		/// white; pixels half as bright as white or brighter become white).
		/// </summary>
		public void Convert(PixelFormat pixelFormat)
		{
			if (pixelFormat == PixelFormat.Format8bppGrayScale)
			{
				ConvertToContinuous(ColorSpace.GrayScale, false, false);
				return;
			}
			// CMYK with alpha stays ARGB until it is drawn onto a CMYK image (Bitmap.Draw).
			if (pixelFormat == PixelFormat.Format40bppAcmyk)
				return;
			m_pBitmap.Lock();
			try
			{
				System.Drawing.Bitmap source = m_pBitmap._GdiBitmap;
				if (source == null)
					throw new Exception("The bitmap is empty.");
				if (pixelFormat == PixelFormat.Format1bppIndexed)
					m_pBitmap._GdiBitmap = ToBlackAndWhite(source);
				else
					m_pBitmap._GdiBitmap = Redraw(source, source.Width, source.Height, Bitmap.ToGdiPixelFormat(pixelFormat));
			}
			finally
			{
				m_pBitmap.Unlock();
			}
		}

		/// <summary>
		/// A copy of the image drawn at width x height in a pixel format that GDI+ can draw into;
		/// at the same size, each pixel is copied as it is.
		/// </summary>
		internal static System.Drawing.Bitmap Redraw(System.Drawing.Bitmap source, int width, int height, System.Drawing.Imaging.PixelFormat format)
		{
			System.Drawing.Bitmap result = new System.Drawing.Bitmap(width, height, format);
			Bitmap.CopyResolution(source, result);
			using (Graphics g = Graphics.FromImage(result))
			{
				bool sameSize = width == source.Width && height == source.Height;
				g.InterpolationMode = sameSize ? InterpolationMode.NearestNeighbor : InterpolationMode.HighQualityBicubic;
				g.PixelOffsetMode = PixelOffsetMode.Half;
				g.DrawImage(source, new Rectangle(0, 0, width, height), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel);
			}
			return result;
		}

		private static System.Drawing.Bitmap ToBlackAndWhite(System.Drawing.Bitmap source)
		{
			int width = source.Width;
			int height = source.Height;
			Rectangle bounds = new Rectangle(0, 0, width, height);
			System.Drawing.Bitmap result = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format1bppIndexed);
			using (System.Drawing.Bitmap argb = Redraw(source, width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb))
			{
				System.Drawing.Imaging.BitmapData input = argb.LockBits(bounds, System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
				System.Drawing.Imaging.BitmapData output = result.LockBits(bounds, System.Drawing.Imaging.ImageLockMode.WriteOnly, System.Drawing.Imaging.PixelFormat.Format1bppIndexed);
				int[] pixels = new int[width];
				byte[] bits = new byte[output.Stride];
				for (int y = 0; y < height; y++)
				{
					Marshal.Copy((System.IntPtr)((long)input.Scan0 + (long)y * input.Stride), pixels, 0, width);
					System.Array.Clear(bits, 0, bits.Length);
					for (int x = 0; x < width; x++)
					{
						System.Drawing.Color color = System.Drawing.Color.FromArgb(pixels[x]);
						if (color.R * 299 + color.G * 587 + color.B * 114 >= 128000)
							bits[x >> 3] |= (byte)(0x80 >> (x & 7));
					}
					Marshal.Copy(bits, 0, (System.IntPtr)((long)output.Scan0 + (long)y * output.Stride), bits.Length);
				}
				argb.UnlockBits(input);
				result.UnlockBits(output);
				Bitmap.CopyResolution(source, result);
			}
			return result;
		}
	}
}
