using System;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Where the colours of an indexed conversion come from.
	/// </summary>
	public enum ColorPaletteType
	{
		/// <summary>
		/// The palette given to the conversion, as it is.
		/// </summary>
		Fixed,
	}

	public sealed partial class ColorManagementProvider
	{
		private int m_intPaletteAlphaThreshold = 127;

		/// <summary>
		/// In an indexed conversion, pixels whose alpha is below this take the palette's
		/// transparent entry (when it has one).
		/// </summary>
		public int PaletteAlphaThreshold
		{
			get
			{
				return m_intPaletteAlphaThreshold;
			}
			set
			{
				m_intPaletteAlphaThreshold = value;
			}
		}

		/// <summary>
		/// Converts to an indexed format of bitsPerPixel (1, 4 or 8) whose colours are the
		/// palette's: each pixel takes the index of the nearest colour.
		/// </summary>
		public void ConvertToIndexed(int bitsPerPixel, ColorPaletteType paletteType, ColorPalette palette)
		{
			if (palette == null || palette.Count == 0)
				throw new ArgumentNullException("palette");
			System.Drawing.Imaging.PixelFormat format = bitsPerPixel <= 1 ? System.Drawing.Imaging.PixelFormat.Format1bppIndexed
				: bitsPerPixel <= 4 ? System.Drawing.Imaging.PixelFormat.Format4bppIndexed : System.Drawing.Imaging.PixelFormat.Format8bppIndexed;
			int colors = Math.Min(palette.Count, 1 << System.Drawing.Image.GetPixelFormatSize(format));

			m_pBitmap.Lock();
			try
			{
				System.Drawing.Bitmap source = m_pBitmap._GdiBitmap;
				if (source == null)
					throw new Exception("The bitmap is empty.");
				int width = source.Width, height = source.Height;
				int[] pixels = new int[width * height];
				using (System.Drawing.Bitmap argb = Redraw(source, width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb))
				{
					System.Drawing.Imaging.BitmapData data = argb.LockBits(new System.Drawing.Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
					for (int y = 0; y < height; y++)
						Marshal.Copy((IntPtr)((long)data.Scan0 + (long)y * data.Stride), pixels, y * width, width);
					argb.UnlockBits(data);
				}

				int transparent = -1;
				for (int i = 0; i < colors && transparent < 0; i++)
					if (palette[i].A == 0)
						transparent = i;

				System.Drawing.Bitmap result = new System.Drawing.Bitmap(width, height, format);
				System.Drawing.Imaging.ColorPalette resultPalette = result.Palette;
				for (int i = 0; i < resultPalette.Entries.Length; i++)
					resultPalette.Entries[i] = i < colors ? palette[i] : System.Drawing.Color.Black;
				result.Palette = resultPalette;

				System.Drawing.Imaging.BitmapData indexed = result.LockBits(new System.Drawing.Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, format);
				byte[] row = new byte[indexed.Stride];
				int bits = System.Drawing.Image.GetPixelFormatSize(format);
				for (int y = 0; y < height; y++)
				{
					Array.Clear(row, 0, row.Length);
					for (int x = 0; x < width; x++)
					{
						int pixel = pixels[y * width + x];
						int index = ((pixel >> 24) & 0xFF) < m_intPaletteAlphaThreshold && transparent >= 0 ? transparent : Nearest(palette, colors, pixel, transparent);
						int bit = x * bits;
						row[bit >> 3] |= (byte)(index << (8 - bits - (bit & 7)));
					}
					Marshal.Copy(row, 0, (IntPtr)((long)indexed.Scan0 + (long)y * indexed.Stride), row.Length);
				}
				result.UnlockBits(indexed);
				if (source.HorizontalResolution > 0 && source.VerticalResolution > 0)
					result.SetResolution(source.HorizontalResolution, source.VerticalResolution);
				m_pBitmap._GdiBitmap = result;
			}
			finally
			{
				m_pBitmap.Unlock();
			}
		}

		private static int Nearest(ColorPalette palette, int colors, int pixel, int transparent)
		{
			int r = (pixel >> 16) & 0xFF, g = (pixel >> 8) & 0xFF, b = pixel & 0xFF;
			int best = 0, bestDistance = int.MaxValue;
			for (int i = 0; i < colors; i++)
			{
				if (i == transparent)
					continue;
				System.Drawing.Color entry = palette[i];
				int distance = (entry.R - r) * (entry.R - r) + (entry.G - g) * (entry.G - g) + (entry.B - b) * (entry.B - b);
				if (distance < bestDistance)
				{
					bestDistance = distance;
					best = i;
				}
			}
			return best;
		}
	}
}
