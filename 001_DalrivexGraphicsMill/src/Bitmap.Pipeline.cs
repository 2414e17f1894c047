using System;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// A bitmap filled with the colour. CMYK with alpha (Format40bppAcmyk) is held as ARGB
		/// until it is drawn onto a CMYK image, where its colours become CMYK.
		/// </summary>
		public Bitmap(int width, int height, PixelFormat pixelFormat, RgbColor color) : this(width, height, pixelFormat == PixelFormat.Format40bppAcmyk ? PixelFormat.Format32bppArgb : pixelFormat)
		{
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(m_pGdiBitmap))
				g.Clear(color.ToGdiplusColor());
		}

		public void ApplyTransform(Dalrivex.GraphicsMill.Transforms.BitmapTransform transform)
		{
			transform.ApplyTransform(this);
		}

		public bool HasAlpha
		{
			get
			{
				return !m_blnCmyk && System.Drawing.Image.IsAlphaPixelFormat(m_pGdiBitmap.PixelFormat);
			}
		}

		public Drawing.Graphics GetGraphics()
		{
			return new Drawing.Graphics(GetGdiplusGraphics());
		}

		/// <summary>
		/// Draws this bitmap onto destination, over its pixels by alpha (Paste: in place of them); a
		/// width or height of 0 keeps the bitmap's own, or follows the other in proportion.
		/// </summary>
		public void Draw(Bitmap destination, int x, int y, int width, int height, Transforms.CombineMode combineMode)
		{
			DrawingSize(ref width, ref height);
			if (!destination.m_blnCmyk)
			{
				if ((destination.m_pGdiBitmap.PixelFormat & System.Drawing.Imaging.PixelFormat.Indexed) != 0)
					destination.ColorManagement.Convert(PixelFormat.Format32bppArgb);
				if (combineMode == Dalrivex.GraphicsMill.Transforms.CombineMode.Paste)
					Paste(destination, x, y, width, height);
				else
					Draw(destination, x, y, width, height);
				return;
			}
			Bitmap top = Clone();
			if (width != Width || height != Height)
				top.Transforms.Resize(width, height);
			int[] argb = Dalrivex.GraphicsMill.Transforms.BitmapTransform.GetPixels(top._GdiBitmap);
			byte[] cmyk;
			using (ImageMagick.MagickImage image = top.ToMagickImage(false))
			{
				if (!top.m_blnCmyk)
					image.TransformColorSpace(ColorProfile.Srgb.MagickProfile, (destination.ColorProfile ?? ColorProfile.Swop).MagickProfile);
				cmyk = image.GetPixels().ToByteArray("CMYK");
			}
			int[] under = Dalrivex.GraphicsMill.Transforms.BitmapTransform.GetPixels(destination._GdiBitmap);
			for (int row = Math.Max(0, -y); row < height && y + row < destination.Height; row++)
				for (int column = Math.Max(0, -x); column < width && x + column < destination.Width; column++)
				{
					int i = row * width + column, j = (y + row) * destination.Width + x + column;
					int alpha = top.m_blnCmyk ? 255 : (argb[i] >> 24) & 0xFF, result = 0;
					for (int channel = 0; channel < 4; channel++)
					{
						int value = (under[j] >> (8 * channel)) & 0xFF;
						result |= ((value * (255 - alpha) + cmyk[i * 4 + channel] * alpha) / 255) << (8 * channel);
					}
					under[j] = result;
				}
			top.Dispose();
			_SetRawPixels(destination, under);
		}

		/// <summary>
		/// Puts 32-bit pixels back into a bitmap as stored (CMYK bytes stay CMYK), at its resolution.
		/// </summary>
		internal static void _SetRawPixels(Bitmap bitmap, int[] pixels)
		{
			bool cmyk = bitmap.m_blnCmyk;
			ColorProfile profile = bitmap.m_pColorProfile;
			System.Drawing.Bitmap result = Dalrivex.GraphicsMill.Transforms.BitmapTransform.ToBitmap(pixels, bitmap.Width, bitmap.Height);
			Bitmap.CopyResolution(bitmap._GdiBitmap, result);
			bitmap._GdiBitmap = result;
			bitmap.m_blnCmyk = cmyk;
			bitmap.m_pColorProfile = profile;
		}
	}

	public sealed partial class ChannelsProvider
	{
		/// <summary>
		/// The index of the alpha channel among a 32-bit pixel's bytes.
		/// </summary>
		public int AlphaIndex
		{
			get
			{
				return 3;
			}
		}

		/// <summary>
		/// One channel of the pixels as a grayscale image: byte index of each 32-bit pixel (blue,
		/// green, red, alpha; for CMYK, 3 is cyan and 0 black). Setting it takes the grey levels
		/// of the image given.
		/// </summary>
		public Bitmap this[int index]
		{
			get
			{
				int shift = 8 * (m_pBitmap.IsCmyk ? 3 - index : index);
				int[] pixels = Dalrivex.GraphicsMill.Transforms.BitmapTransform.GetPixels(m_pBitmap._GdiBitmap);
				byte[] levels = new byte[pixels.Length];
				for (int i = 0; i < pixels.Length; i++)
				{
					int value = (pixels[i] >> shift) & 0xFF;
					if (m_pBitmap.IsCmyk)
						value = 255 - value;
					levels[i] = (byte)value;
				}
				Bitmap result = new Bitmap(m_pBitmap.Width, m_pBitmap.Height, PixelFormat.Format8bppGrayScale);
				result.CopyRows(System.Drawing.Imaging.PixelFormat.Format8bppIndexed, levels, 1, true);
				Bitmap.CopyResolution(m_pBitmap._GdiBitmap, result._GdiBitmap);
				return result;
			}
			set
			{
				int shift = 8 * (m_pBitmap.IsCmyk ? 3 - index : index);
				int[] pixels = Dalrivex.GraphicsMill.Transforms.BitmapTransform.GetPixels(m_pBitmap._GdiBitmap);
				int[] levels = Dalrivex.GraphicsMill.Transforms.BitmapTransform.GetPixels(value._GdiBitmap);
				for (int i = 0; i < pixels.Length; i++)
					pixels[i] = (pixels[i] & ~(0xFF << shift)) | (levels[i] & 0xFF) << shift;
				Bitmap._SetRawPixels(m_pBitmap, pixels);
			}
		}
	}
}
