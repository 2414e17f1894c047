using System;

namespace Dalrivex.GraphicsMill.Transforms
{
	public abstract partial class BitmapTransform
	{
		/// <summary>
		/// The pixel loops of the effects read and write ARGB values: RGB and grayscale formats
		/// can be transformed, indexed and CMYK ones not.
		/// </summary>
		public virtual bool IsPixelFormatSupported(PixelFormat pixelFormat)
		{
			return pixelFormat >= PixelFormat.Format8bppGrayScale && pixelFormat <= PixelFormat.Format32bppPargb;
		}

		/// <summary>
		/// The ARGB pixels as a bitmap; a 24-bit source gives a 24-bit result, a grayscale one the
		/// pixels' luminance in grayscale.
		/// </summary>
		internal static System.Drawing.Bitmap ToBitmapLike(System.Drawing.Bitmap source, int[] pixels, int width, int height)
		{
			if (Bitmap.FromGdiPixelFormat(source) == PixelFormat.Format8bppGrayScale)
			{
				System.Drawing.Bitmap gray = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format8bppIndexed);
				Bitmap.SetGrayPalette(gray);
				System.Drawing.Imaging.BitmapData data = gray.LockBits(new System.Drawing.Rectangle(0, 0, width, height), System.Drawing.Imaging.ImageLockMode.WriteOnly, gray.PixelFormat);
				byte[] row = new byte[width];
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{
						int c = pixels[y * width + x];
						row[x] = (byte)((((c >> 16) & 0xFF) * 299 + ((c >> 8) & 0xFF) * 587 + (c & 0xFF) * 114) / 1000);
					}
					System.Runtime.InteropServices.Marshal.Copy(row, 0, (IntPtr)((long)data.Scan0 + (long)y * data.Stride), width);
				}
				gray.UnlockBits(data);
				return gray;
			}
			System.Drawing.Bitmap result = ToBitmap(pixels, width, height);
			if (source.PixelFormat != System.Drawing.Imaging.PixelFormat.Format24bppRgb)
				return result;
			using (result)
				return result.Clone(new System.Drawing.Rectangle(0, 0, width, height), System.Drawing.Imaging.PixelFormat.Format24bppRgb);
		}

		/// <summary>
		/// Each colour channel of each pixel set from the same channel of its neighbours within
		/// radius (edges repeated), as pick makes it out of their values; alpha is kept.
		/// </summary>
		internal static System.Drawing.Bitmap Neighbourhood(System.Drawing.Bitmap source, int radius, Func<int[], int> pick, Action<int, int> progress)
		{
			int width = source.Width, height = source.Height;
			int[] pixels = GetPixels(source);
			int[] result = new int[pixels.Length];
			int[] values = new int[(2 * radius + 1) * (2 * radius + 1)];
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					int value = (int)(pixels[y * width + x] & 0xFF000000);
					for (int channel = 0; channel < 24; channel += 8)
					{
						int n = 0;
						for (int j = -radius; j <= radius; j++)
							for (int i = -radius; i <= radius; i++)
								values[n++] = (pixels[Clamp(y + j, height) * width + Clamp(x + i, width)] >> channel) & 0xFF;
						value |= Math.Max(0, Math.Min(255, pick(values))) << channel;
					}
					result[y * width + x] = value;
				}
				progress(y + 1, height);
			}
			return ToBitmapLike(source, result, width, height);
		}

		/// <summary>
		/// The neighbourhood of radius weighed by a square kernel, row after row.
		/// </summary>
		internal static System.Drawing.Bitmap Convolve(System.Drawing.Bitmap source, float[] kernel, float offset, Action<int, int> progress)
		{
			int radius = ((int)Math.Sqrt(kernel.Length) - 1) / 2;
			return Neighbourhood(source, radius, delegate(int[] values)
			{
				float sum = offset;
				for (int i = 0; i < values.Length; i++)
					sum += values[i] * kernel[i];
				return (int)Math.Round(sum);
			}, progress);
		}
	}

	/// <summary>
	/// Averages each pixel with those within Radius.
	/// </summary>
	public class Blur : BitmapTransform
	{
		private float m_fltRadius = 1;

		public Blur()
		{
		}

		public Blur(float radius)
		{
			m_fltRadius = radius;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			int radius = Math.Max(1, (int)Math.Round(m_fltRadius));
			float[] kernel = new float[(2 * radius + 1) * (2 * radius + 1)];
			for (int i = 0; i < kernel.Length; i++)
				kernel[i] = 1f / kernel.Length;
			return Convolve(source, kernel, 0, progress);
		}
	}

	public enum EdgeDetectMode
	{
		/// <summary>
		/// The edges of each channel, bright on black.
		/// </summary>
		Color,

		/// <summary>
		/// The edges, dark on white.
		/// </summary>
		Darkest,

		/// <summary>
		/// Other names of Color and Darkest.
		/// </summary>
		EdgeDetectBoth = Color,
		Robinson = Darkest,
	}

	/// <summary>
	/// Finds the edges: the difference of each pixel from its eight neighbours.
	/// </summary>
	public class EdgeDetect : BitmapTransform
	{
		private EdgeDetectMode m_enuMode;

		public EdgeDetect()
		{
		}

		public EdgeDetect(EdgeDetectMode mode)
		{
			m_enuMode = mode;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			float sign = m_enuMode == EdgeDetectMode.Darkest ? -1 : 1;
			float[] kernel = { -sign, -sign, -sign, -sign, 8 * sign, -sign, -sign, -sign, -sign };
			return Convolve(source, kernel, m_enuMode == EdgeDetectMode.Darkest ? 255 : 0, progress);
		}
	}

	/// <summary>
	/// Raises the image as if lit from its top left: the change along that diagonal on a grey ground.
	/// </summary>
	public class Emboss : BitmapTransform
	{
		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			return Convolve(source, new float[] { -1, -1, 0, -1, 0, 1, 0, 1, 1 }, 128, progress);
		}
	}

	/// <summary>
	/// Sets each channel to the rank of Index out of the sorted values in a Size x Size square.
	/// </summary>
	public abstract class RankFilter : BitmapTransform
	{
		private int m_intSize = 3;

		protected RankFilter(int size)
		{
			if (size < 1)
				throw new ArgumentOutOfRangeException("size");
			m_intSize = size;
		}

		internal abstract int Index(int count);

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			return Neighbourhood(source, m_intSize / 2, delegate(int[] values)
			{
				Array.Sort(values);
				return values[Index(values.Length)];
			}, progress);
		}
	}

	/// <summary>
	/// The brightest value around each pixel: light parts grow.
	/// </summary>
	public class MaximumFilter : RankFilter
	{
		public MaximumFilter() : this(3)
		{
		}

		public MaximumFilter(int size) : base(size)
		{
		}

		internal override int Index(int count)
		{
			return count - 1;
		}
	}

	/// <summary>
	/// The middle value around each pixel: specks go, edges stay.
	/// </summary>
	public class MedianFilter : RankFilter
	{
		public MedianFilter() : this(3)
		{
		}

		public MedianFilter(int size) : base(size)
		{
		}

		internal override int Index(int count)
		{
			return count / 2;
		}
	}

	/// <summary>
	/// The darkest value around each pixel: dark parts grow.
	/// </summary>
	public class MinimumFilter : RankFilter
	{
		public MinimumFilter() : this(3)
		{
		}

		public MinimumFilter(int size) : base(size)
		{
		}

		internal override int Index(int count)
		{
			return 0;
		}
	}

	/// <summary>
	/// Moves each channel of each pixel by a random amount of up to Amount (0-1) of the full range.
	/// </summary>
	public class AddNoise : BitmapTransform
	{
		private float m_fltAmount = 0.1f;

		public AddNoise()
		{
		}

		public AddNoise(float amount)
		{
			m_fltAmount = amount;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			Random random = new Random();
			int range = (int)Math.Round(m_fltAmount * 255);
			return Neighbourhood(source, 0, delegate(int[] values)
			{
				return values[0] + random.Next(-range, range + 1);
			}, progress);
		}
	}

	/// <summary>
	/// Sharpens by Amount percent: each pixel moves away from the average of its neighbours.
	/// </summary>
	public class Sharpen : BitmapTransform
	{
		private int m_intAmount = 50;

		public Sharpen()
		{
		}

		public Sharpen(int amount)
		{
			m_intAmount = amount;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			float amount = m_intAmount / 100f;
			return Convolve(source, new float[] { -amount / 8, -amount / 8, -amount / 8, -amount / 8, 1 + amount, -amount / 8, -amount / 8, -amount / 8, -amount / 8 }, 0, progress);
		}
	}

	/// <summary>
	/// Inverts the channel values above the middle, as a photograph exposed to light while developed.
	/// </summary>
	public class Solarize : BitmapTransform
	{
		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			byte[] table = new byte[256];
			for (int i = 0; i < 256; i++)
				table[i] = (byte)(i > 127 ? 255 - i : i);
			return ApplyLookupTable(source, table, progress);
		}
	}

	/// <summary>
	/// Scatters the pixels: each takes the colour of a random pixel up to Distance away.
	/// </summary>
	public class Spray : BitmapTransform
	{
		private int m_intDistance = 10;

		public Spray()
		{
		}

		public Spray(int distance)
		{
			m_intDistance = distance;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			int width = source.Width, height = source.Height;
			int[] pixels = GetPixels(source);
			int[] result = new int[pixels.Length];
			Random random = new Random();
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
					result[y * width + x] = pixels[Clamp(y + random.Next(-m_intDistance, m_intDistance + 1), height) * width
						+ Clamp(x + random.Next(-m_intDistance, m_intDistance + 1), width)];
				progress(y + 1, height);
			}
			return ToBitmapLike(source, result, width, height);
		}
	}

	/// <summary>
	/// Casts the image's shadow in a colour, OffsetX and OffsetY pixels away, under the image;
	/// the bitmap grows to hold it. The shadow follows the image's alpha.
	/// </summary>
	public class Shadow : BitmapTransform
	{
		private RgbColor m_pColor = RgbColor.Black;
		private int m_intOffsetX = 5;
		private int m_intOffsetY = 5;

		public Shadow()
		{
		}

		public Shadow(RgbColor color, int offsetX, int offsetY)
		{
			m_pColor = color;
			m_intOffsetX = offsetX;
			m_intOffsetY = offsetY;
		}

		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			int width = source.Width + Math.Abs(m_intOffsetX), height = source.Height + Math.Abs(m_intOffsetY);
			int imageX = Math.Max(0, -m_intOffsetX), imageY = Math.Max(0, -m_intOffsetY);
			System.Drawing.Bitmap result = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			int[] pixels = GetPixels(source);
			int[] shadow = new int[source.Width * source.Height];
			int color = m_pColor.ToGdiplusColor().ToArgb() & 0xFFFFFF;
			for (int i = 0; i < pixels.Length; i++)
				shadow[i] = (int)(pixels[i] & 0xFF000000) | color;
			using (System.Drawing.Bitmap shadowBitmap = ToBitmap(shadow, source.Width, source.Height))
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(result))
			{
				g.DrawImageUnscaled(shadowBitmap, imageX + m_intOffsetX, imageY + m_intOffsetY);
				g.DrawImageUnscaled(source, imageX, imageY);
			}
			progress(height, height);
			return result;
		}
	}

	public partial class Mosaic
	{
		public Mosaic() : this(10, 10)
		{
		}
	}

	public partial class Waddle
	{
		public Waddle() : this(10, Direction.DownRight)
		{
		}
	}

	public sealed partial class TransformsProvider
	{
		public void Blur(float radius)
		{
			new Blur(radius).ApplyTransform(m_pBitmap);
		}

		public void EdgeDetect(EdgeDetectMode mode)
		{
			new EdgeDetect(mode).ApplyTransform(m_pBitmap);
		}

		public void Emboss()
		{
			new Emboss().ApplyTransform(m_pBitmap);
		}

		public void MaximumFilter(int size)
		{
			new MaximumFilter(size).ApplyTransform(m_pBitmap);
		}

		public void MedianFilter(int size)
		{
			new MedianFilter(size).ApplyTransform(m_pBitmap);
		}

		public void MinimumFilter(int size)
		{
			new MinimumFilter(size).ApplyTransform(m_pBitmap);
		}

		public void Mosaic(int cellWidth, int cellHeight)
		{
			new Mosaic(cellWidth, cellHeight).ApplyTransform(m_pBitmap);
		}

		public void AddNoise(float amount)
		{
			new AddNoise(amount).ApplyTransform(m_pBitmap);
		}

		public void Shadow(RgbColor color, int offsetX, int offsetY)
		{
			new Shadow(color, offsetX, offsetY).ApplyTransform(m_pBitmap);
		}

		public void Sharpen(int amount)
		{
			new Sharpen(amount).ApplyTransform(m_pBitmap);
		}

		public void Spray(int distance)
		{
			new Spray(distance).ApplyTransform(m_pBitmap);
		}

		public void Waddle(float radius)
		{
			new Waddle(radius, Direction.DownRight).ApplyTransform(m_pBitmap);
		}
	}

	/// <summary>
	/// The colour adjustments of a bitmap in place (Bitmap.ColorAdjustment).
	/// </summary>
	public sealed class ColorAdjustmentProvider
	{
		private readonly Bitmap m_pBitmap;

		internal ColorAdjustmentProvider(Bitmap bitmap)
		{
			m_pBitmap = bitmap;
		}

		public void Solarize()
		{
			new Solarize().ApplyTransform(m_pBitmap);
		}
	}
}
