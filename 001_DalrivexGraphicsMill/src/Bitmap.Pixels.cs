/*
 * Creates bitmaps, locks their pixels, and maps this library's pixel formats to GDI+ formats and
 * back. GDI+ has no grayscale format, so grayscale is stored as 8-bit indexed with a ramp palette.
 * FromGdiPixelFormat recognises grayscale only through IsGrayPalette, so that check must keep
 * matching what SetGrayPalette writes. CMYK is also not a GDI+ format: it is a flag on top of
 * 32-bit storage, and that flag decides the format reported.
 */
using System;
using System.Drawing.Imaging;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// A new bitmap of the size and format, all its bytes zero.
		/// </summary>
		public Bitmap(int width, int height, PixelFormat pixelFormat)
		{
			if (width <= 0)
				throw new ArgumentOutOfRangeException("width");
			if (height <= 0)
				throw new ArgumentOutOfRangeException("height");
			m_pGdiBitmap = new System.Drawing.Bitmap(width, height, ToGdiPixelFormat(pixelFormat));
			// Writes the ramp palette (entry i is grey i, i, i), which is what later makes
			// PixelFormat report Format8bppGrayScale rather than Format8bppIndexed.
			if (pixelFormat == PixelFormat.Format8bppGrayScale)
				SetGrayPalette(m_pGdiBitmap);
		}

		public Bitmap(string fileName) : this()
		{
			Load(fileName);
		}

		public PixelFormat PixelFormat
		{
			get
			{
				if (m_pGdiBitmap == null)
					throw new Exception("The bitmap is empty.");
				// The CMYK flag comes first because CMYK bytes sit in an ordinary 32-bit GDI+
				// bitmap.
				return m_blnCmyk ? PixelFormat.Format32bppCmyk : FromGdiPixelFormat(m_pGdiBitmap);
			}
		}

		/// <summary>
		/// Locks all the pixels for reading and writing, in the bitmap's own format.
		/// </summary>
		public BitmapData LockBits()
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			// The reported format (CMYK or grayscale) goes to the BitmapData, while the lock
			// itself uses the GDI+ storage format.
			PixelFormat pixelFormat = PixelFormat;
			System.Drawing.Rectangle bounds = new System.Drawing.Rectangle(0, 0, m_pGdiBitmap.Width, m_pGdiBitmap.Height);
			return new BitmapData(m_pGdiBitmap.LockBits(bounds, ImageLockMode.ReadWrite, m_pGdiBitmap.PixelFormat), pixelFormat);
		}

		public void UnlockBits(BitmapData bitmapData)
		{
			if (bitmapData == null)
				throw new ArgumentNullException("bitmapData");
			// Only unlocks the GDI+ data; it records no undo step and raises no Changed event.
			m_pGdiBitmap.UnlockBits(bitmapData.m_pGdiData);
		}

		internal static System.Drawing.Imaging.PixelFormat ToGdiPixelFormat(PixelFormat pixelFormat)
		{
			switch (pixelFormat)
			{
				case PixelFormat.Format1bppIndexed:
					return System.Drawing.Imaging.PixelFormat.Format1bppIndexed;
				case PixelFormat.Format4bppIndexed:
					return System.Drawing.Imaging.PixelFormat.Format4bppIndexed;
				case PixelFormat.Format8bppIndexed:
				// Both give the same storage; only the palette tells them apart.
				case PixelFormat.Format8bppGrayScale:
					return System.Drawing.Imaging.PixelFormat.Format8bppIndexed;
				case PixelFormat.Format24bppRgb:
					return System.Drawing.Imaging.PixelFormat.Format24bppRgb;
				case PixelFormat.Format32bppRgb:
					return System.Drawing.Imaging.PixelFormat.Format32bppRgb;
				case PixelFormat.Format32bppArgb:
					return System.Drawing.Imaging.PixelFormat.Format32bppArgb;
				case PixelFormat.Format32bppPargb:
					return System.Drawing.Imaging.PixelFormat.Format32bppPArgb;
				// Formats not listed, such as Format32bppCmyk, throw here.
				default:
					throw new ArgumentException("The pixel format is not supported.", "pixelFormat");
			}
		}

		internal static PixelFormat FromGdiPixelFormat(System.Drawing.Bitmap bitmap)
		{
			switch (bitmap.PixelFormat)
			{
				case System.Drawing.Imaging.PixelFormat.Format1bppIndexed:
					return PixelFormat.Format1bppIndexed;
				case System.Drawing.Imaging.PixelFormat.Format4bppIndexed:
					return PixelFormat.Format4bppIndexed;
				case System.Drawing.Imaging.PixelFormat.Format8bppIndexed:
					return IsGrayPalette(bitmap.Palette) ? PixelFormat.Format8bppGrayScale : PixelFormat.Format8bppIndexed;
				case System.Drawing.Imaging.PixelFormat.Format24bppRgb:
					return PixelFormat.Format24bppRgb;
				case System.Drawing.Imaging.PixelFormat.Format32bppRgb:
					return PixelFormat.Format32bppRgb;
				case System.Drawing.Imaging.PixelFormat.Format32bppPArgb:
					return PixelFormat.Format32bppPargb;
				// Any other GDI+ format, Format32bppArgb included, reads as Format32bppArgb.
				default:
					return PixelFormat.Format32bppArgb;
			}
		}

		private static bool IsGrayPalette(System.Drawing.Imaging.ColorPalette palette)
		{
			// Only a palette of exactly 256 entries where entry i is (i, i, i) counts as grey;
			// alpha is not checked.
			if (palette.Entries.Length != 256)
				return false;
			for (int i = 0; i < 256; i++)
			{
				System.Drawing.Color color = palette.Entries[i];
				if (color.R != i || color.G != i || color.B != i)
					return false;
			}
			return true;
		}

		internal static void SetGrayPalette(System.Drawing.Bitmap bitmap)
		{
			System.Drawing.Imaging.ColorPalette palette = bitmap.Palette;
			// An 8-bit palette has 256 entries, so i stays within 0-255. The palette is assigned
			// back afterwards because GDI+ hands out a copy.
			for (int i = 0; i < palette.Entries.Length; i++)
				palette.Entries[i] = System.Drawing.Color.FromArgb(i, i, i);
			bitmap.Palette = palette;
		}
	}
}
