/*
 * Colour effects whose Apply reads the 32-bit ARGB pixels and returns a new GDI+ bitmap, either
 * through a 256-entry table handed to ApplyLookupTable or by rewriting the pixel array and calling
 * ToBitmap. The rest adds an Auto switch to Contrast, constructors and a cloning Apply to Crop,
 * and two TransformsProvider shortcuts.
 */
using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Adds amount x 255 to every channel (-1 to 1); Auto centres the mean brightness instead.
	/// </summary>
	public class Brightness : BitmapTransform
	{
		private readonly float m_fltAmount;
		private bool m_blnAuto;

		public Brightness(float amount)
		{
			m_fltAmount = amount;
		}

		public bool Auto
		{
			get
			{
				return m_blnAuto;
			}
			set
			{
				m_blnAuto = value;
			}
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			double shift = m_fltAmount * 255;
			if (m_blnAuto)
			{
				double sum = 0;
				int[] pixels = GetPixels(source);
				foreach (int pixel in pixels)
					sum += ((pixel >> 16) & 0xFF) + ((pixel >> 8) & 0xFF) + (pixel & 0xFF);
				// Auto ignores the amount and moves the mean channel value to 127.5: a mean of 100
				// gives shift 27.5, so 100 maps to 128. Math.Max guards an empty image.
				shift = 127.5 - sum / (3.0 * Math.Max(1, pixels.Length));
			}
			byte[] table = new byte[256];
			for (int i = 0; i < 256; i++)
				table[i] = (byte)Math.Max(0, Math.Min(255, Math.Round(i + shift)));
			return ApplyLookupTable(source, table, progress);
		}
	}

	/// <summary>
	/// Stretches the darkest and brightest levels of each channel to black and white.
	/// </summary>
	public class Levels : BitmapTransform
	{
		private bool m_blnAuto;

		public bool Auto
		{
			get
			{
				return m_blnAuto;
			}
			set
			{
				m_blnAuto = value;
			}
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			int[] pixels = GetPixels(source);
			int[] low = { 255, 255, 255 }, high = { 0, 0, 0 };
			// Channel 0 of the packed int is blue, 1 green and 2 red; alpha is never measured.
			foreach (int pixel in pixels)
				for (int c = 0; c < 3; c++)
				{
					low[c] = Math.Min(low[c], (pixel >> (8 * c)) & 0xFF);
					high[c] = Math.Max(high[c], (pixel >> (8 * c)) & 0xFF);
				}
			for (int i = 0; i < pixels.Length; i++)
			{
				int pixel = pixels[i] & unchecked((int)0xFF000000);
				for (int c = 0; c < 3; c++)
				{
					int value = (pixels[i] >> (8 * c)) & 0xFF;
					// A channel with a single level is left as it is, so there is no division by
					// zero; with low 50 and high 200, 125 becomes 75 * 255 / 150 = 127 by integer
					// division.
					if (high[c] > low[c])
						value = (value - low[c]) * 255 / (high[c] - low[c]);
					pixel |= value << (8 * c);
				}
				pixels[i] = pixel;
			}
			// Progress is reported once, after every pixel, so an abort is only noticed here.
			progress(1, 1);
			return ToBitmap(pixels, source.Width, source.Height);
		}
	}

	/// <summary>
	/// Shifts hue (-1 to 1 of the full circle), and saturation and lightness (-1 to 1).
	/// </summary>
	public class AdjustHsl : BitmapTransform
	{
		private readonly float m_fltHue;
		private readonly float m_fltSaturation;
		private readonly float m_fltLightness;

		public AdjustHsl(float hue, float saturation, float lightness)
		{
			m_fltHue = hue;
			m_fltSaturation = saturation;
			m_fltLightness = lightness;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			int[] pixels = GetPixels(source);
			for (int i = 0; i < pixels.Length; i++)
			{
				System.Drawing.Color color = System.Drawing.Color.FromArgb(pixels[i]);
				// The +1 keeps the sum positive for shifts down to -1 before wrapping: 300 degrees
				// shifted by 0.25 gives 0.0833, or 30 degrees.
				double h = (color.GetHue() / 360.0 + m_fltHue + 1) % 1.0;
				double s = Math.Max(0, Math.Min(1, color.GetSaturation() + m_fltSaturation));
				double l = Math.Max(0, Math.Min(1, color.GetBrightness() + m_fltLightness));
				// q and p are the upper and lower bounds of the HSL-to-RGB conversion; red is read
				// a third of the circle ahead of the hue and blue a third behind.
				double q = l < 0.5 ? l * (1 + s) : l + s - l * s, p = 2 * l - q;
				pixels[i] = System.Drawing.Color.FromArgb(color.A, HueToByte(p, q, h + 1 / 3.0), HueToByte(p, q, h), HueToByte(p, q, h - 1 / 3.0)).ToArgb();
			}
			progress(1, 1);
			return ToBitmap(pixels, source.Width, source.Height);
		}

		private static int HueToByte(double p, double q, double t)
		{
			// Wraps the offset hue into 0 to 1; with l 0.5, s 1 and h 0 (q 1, p 0), red reads 255
			// and green and blue 0.
			t = (t + 1) % 1.0;
			double value = t < 1 / 6.0 ? p + (q - p) * 6 * t : t < 0.5 ? q : t < 2 / 3.0 ? p + (q - p) * (2 / 3.0 - t) * 6 : p;
			return (int)Math.Round(Math.Max(0, Math.Min(1, value)) * 255);
		}
	}

	public partial class Contrast
	{
		/// <summary>
		/// Stretches the darkest and brightest levels to black and white instead of Amount, with one
		/// mapping for all channels, so that hues stay (Levels stretches each channel on its own).
		/// </summary>
		public bool Auto
		{
			get
			{
				return m_blnAuto;
			}
			set
			{
				m_blnAuto = value;
			}
		}

		private bool m_blnAuto;
	}

	public partial class Crop
	{
		public Crop(System.Drawing.Rectangle rectangle)
		{
			m_objRectangle = rectangle;
		}

		public Crop()
		{
		}

		/// <summary>
		/// The cropped copy of the bitmap.
		/// </summary>
		public Bitmap Apply(Bitmap bitmap)
		{
			// Works on a clone, so the given bitmap is left as it is.
			return ApplyTo(bitmap);
		}
	}

	public sealed partial class TransformsProvider
	{
		/// <summary>
		/// Each shortcut makes a one-off transform and runs it in place on the provider's bitmap in
		/// the default Sync mode, so it returns when done.
		/// </summary>
		public void Resize(int width, int height, ResizeInterpolationMode interpolationMode)
		{
			new Dalrivex.GraphicsMill.Transforms.Resize(width, height, interpolationMode, ResizeMode.Exact).ApplyTransform(m_pBitmap);
		}

		public void Rotate(float angle, RgbColor background)
		{
			new Dalrivex.GraphicsMill.Transforms.Rotate(angle, background, InterpolationMode.High).ApplyTransform(m_pBitmap);
		}
	}
}
