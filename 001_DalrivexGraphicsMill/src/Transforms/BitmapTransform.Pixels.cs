using System;
using System.Runtime.InteropServices;

namespace Dalrivex.GraphicsMill.Transforms
{
	public abstract partial class BitmapTransform
	{
		/// <summary>
		/// The point of the source that a pixel of the result shows.
		/// </summary>
		internal delegate System.Drawing.PointF Mapping(int x, int y);

		/// <summary>
		/// The pixels as 32-bit ARGB values, row after row.
		/// </summary>
		internal static int[] GetPixels(System.Drawing.Bitmap bitmap)
		{
			int[] pixels = new int[bitmap.Width * bitmap.Height];
			System.Drawing.Imaging.BitmapData data = bitmap.LockBits(new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height), System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			for (int y = 0; y < bitmap.Height; y++)
				Marshal.Copy((IntPtr)((long)data.Scan0 + (long)y * data.Stride), pixels, y * bitmap.Width, bitmap.Width);
			bitmap.UnlockBits(data);
			return pixels;
		}

		internal static System.Drawing.Bitmap ToBitmap(int[] pixels, int width, int height)
		{
			System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			System.Drawing.Imaging.BitmapData data = bitmap.LockBits(new System.Drawing.Rectangle(0, 0, width, height), System.Drawing.Imaging.ImageLockMode.WriteOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			for (int y = 0; y < height; y++)
				Marshal.Copy(pixels, y * width, (IntPtr)((long)data.Scan0 + (long)y * data.Stride), width);
			bitmap.UnlockBits(data);
			return bitmap;
		}

		/// <summary>
		/// A result of the given size, each pixel read from the source where mapping points. Points
		/// off the source show the background, or the nearest edge when background is null.
		/// </summary>
		internal static System.Drawing.Bitmap Remap(System.Drawing.Bitmap source, int width, int height, Mapping mapping, InterpolationMode mode, Color background, Action<int, int> progress)
		{
			int[] pixels = GetPixels(source);
			int[] result = new int[width * height];
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					System.Drawing.PointF point = mapping(x, y);
					if (background != null && (point.X < -0.5f || point.Y < -0.5f || point.X > source.Width - 0.5f || point.Y > source.Height - 0.5f))
						result[y * width + x] = background.ToGdiplusColor().ToArgb();
					else
						result[y * width + x] = Sample(pixels, source.Width, source.Height, point.X, point.Y, mode);
				}
				progress(y + 1, height);
			}
			return ToBitmap(result, width, height);
		}

		private static int Sample(int[] pixels, int width, int height, float x, float y, InterpolationMode mode)
		{
			if (mode == InterpolationMode.Low)
				return pixels[Clamp((int)Math.Round(x), width) + Clamp((int)Math.Round(y), height) * width];
			int x0 = (int)Math.Floor(x);
			int y0 = (int)Math.Floor(y);
			// Medium reads the 2x2 pixels around the point, High the 4x4.
			int first = mode == InterpolationMode.Medium ? 0 : -1;
			int last = mode == InterpolationMode.Medium ? 1 : 2;
			double[] sum = new double[4];
			for (int j = first; j <= last; j++)
			{
				for (int i = first; i <= last; i++)
				{
					double weight = Weight(mode, x - x0 - i) * Weight(mode, y - y0 - j);
					int color = pixels[Clamp(x0 + i, width) + Clamp(y0 + j, height) * width];
					for (int channel = 0; channel < 4; channel++)
						sum[channel] += weight * ((color >> (8 * channel)) & 0xFF);
				}
			}
			int value = 0;
			for (int channel = 0; channel < 4; channel++)
				value |= Clamp((int)Math.Round(sum[channel]), 256) << (8 * channel);
			return value;
		}

		/// <summary>
		/// The weight of a pixel at distance d from the point: linear for Medium, Catmull-Rom for High.
		/// </summary>
		private static double Weight(InterpolationMode mode, double d)
		{
			d = Math.Abs(d);
			if (mode == InterpolationMode.Medium)
				return 1 - d;
			if (d < 1)
				return 1.5 * d * d * d - 2.5 * d * d + 1;
			return -0.5 * d * d * d + 2.5 * d * d - 4 * d + 2;
		}

		internal static int Clamp(int value, int count)
		{
			return Math.Max(0, Math.Min(count - 1, value));
		}

		/// <summary>
		/// Moves the colour's red, green and blue the given part of the way to the target's; alpha
		/// stays.
		/// </summary>
		internal static int Mix(int color, int target, double amount)
		{
			int value = color & unchecked((int)0xFF000000);
			for (int channel = 0; channel < 3; channel++)
			{
				int from = (color >> (8 * channel)) & 0xFF;
				int to = (target >> (8 * channel)) & 0xFF;
				value |= (int)Math.Round(from + (to - from) * amount) << (8 * channel);
			}
			return value;
		}
	}
}
