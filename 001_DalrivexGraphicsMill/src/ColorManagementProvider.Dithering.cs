using System.Collections.Generic;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// How an indexed conversion that makes its own palette spreads the colours it lacks.
	/// </summary>
	public enum DitheringType
	{
		None,

		/// <summary>
		/// An ordered 8x8 pattern of the palette's levels.
		/// </summary>
		Pattern,

		/// <summary>
		/// Error diffusion: each pixel's error is passed on to its neighbours.
		/// </summary>
		Color,

		/// <summary>
		/// Other names of Color (error diffusion).
		/// </summary>
		ColumnError = Color,
		Advanced = Color,
	}

	public sealed partial class ColorManagementProvider
	{
		private int m_intPaletteEntryCount = 256;
		private DitheringType m_enuDithering = DitheringType.None;
		private float m_fltDitheringIntensity = 1;

		/// <summary>
		/// How many colours a palette that the conversion makes has at most.
		/// </summary>
		public int PaletteEntryCount
		{
			get
			{
				return m_intPaletteEntryCount;
			}
			set
			{
				m_intPaletteEntryCount = value;
			}
		}

		public DitheringType Dithering
		{
			get
			{
				return m_enuDithering;
			}
			set
			{
				m_enuDithering = value;
			}
		}

		/// <summary>
		/// How much of the error diffusion's error is passed on (0-1).
		/// </summary>
		public float DitheringIntensity
		{
			get
			{
				return m_fltDitheringIntensity;
			}
			set
			{
				m_fltDitheringIntensity = value;
			}
		}

		/// <summary>
		/// Reduces the bitmap to PaletteEntryCount colours (no more than bitsPerPixel hold), dithered
		/// as Dithering says, and returns those colours.
		/// </summary>
		private ColorPalette Quantize(int bitsPerPixel)
		{
			int count = System.Math.Max(2, System.Math.Min(m_intPaletteEntryCount, 1 << System.Math.Min(8, bitsPerPixel)));
			using (ImageMagick.MagickImage image = m_pBitmap.ToMagickImage(false))
			{
				ImageMagick.QuantizeSettings settings = new ImageMagick.QuantizeSettings();
				settings.Colors = (uint)count;
				settings.DitherMethod = m_enuDithering == DitheringType.Color ? ImageMagick.DitherMethod.FloydSteinberg : ImageMagick.DitherMethod.No;
				image.Settings.SetDefine("dither:diffusion-amount", (m_fltDitheringIntensity * 100).ToString(System.Globalization.CultureInfo.InvariantCulture) + "%");
				if (m_enuDithering == DitheringType.Pattern)
				{
					// Each channel moves by a 4x4 Bayer threshold of up to a step between the levels
					// that count colours leave a channel, then quantizing takes the nearest colours.
					int[] bayer = { 0, 8, 2, 10, 12, 4, 14, 6, 3, 11, 1, 9, 15, 7, 13, 5 };
					float step = 255f / System.Math.Max(1, (int)System.Math.Pow(count, 1 / 3.0 + 1e-9) - 1) * m_fltDitheringIntensity;
					byte[] pixels = image.GetPixels().ToByteArray("RGB");
					for (int i = 0; i < pixels.Length; i++)
					{
						int x = i / 3 % (int)image.Width, y = i / 3 / (int)image.Width;
						pixels[i] = (byte)System.Math.Max(0, System.Math.Min(255, System.Math.Round(pixels[i] + (bayer[y % 4 * 4 + x % 4] / 16f - 0.5f) * step)));
					}
					image.ReadPixels(pixels, new ImageMagick.PixelReadSettings(image.Width, image.Height, ImageMagick.StorageType.Char, "RGB"));
				}
				image.Quantize(settings);
				List<System.Drawing.Color> colors = new List<System.Drawing.Color>();
				foreach (ImageMagick.IMagickColor<byte> color in image.Histogram().Keys)
					colors.Add(System.Drawing.Color.FromArgb(color.A, color.R, color.G, color.B));
				m_pBitmap.SetPixels(image, ColorSpace.Rgb, true);
				return new ColorPalette(colors.ToArray());
			}
		}
	}
}
