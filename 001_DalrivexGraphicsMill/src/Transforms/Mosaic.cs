using System;
using System.Drawing.Imaging;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Divides the image into cells, counted from its top left corner, and fills each cell with
	/// its average colour.
	/// </summary>
	public class Mosaic : BitmapTransform
	{
		private readonly int m_intCellWidth;
		private readonly int m_intCellHeight;

		public Mosaic(int cellWidth, int cellHeight)
		{
			if (cellWidth < 1)
				throw new ArgumentOutOfRangeException("cellWidth");
			if (cellHeight < 1)
				throw new ArgumentOutOfRangeException("cellHeight");
			m_intCellWidth = cellWidth;
			m_intCellHeight = cellHeight;
		}

		/// <summary>
		/// Applies the mosaic in place to locked pixels, whose top left corner starts the cells.
		/// </summary>
		public void ApplyTransform(BitmapData data)
		{
			if (data == null)
				throw new ArgumentNullException("data");
			int bytesPerPixel = System.Drawing.Image.GetPixelFormatSize(Bitmap.ToGdiPixelFormat(data.PixelFormat)) / 8;
			Pixelate(data.Scan0, data.Stride, data.Width, data.Height, bytesPerPixel, delegate { });
		}

		/// <summary>
		/// 24-bit images stay 24-bit, all others come out as 32-bit ARGB.
		/// </summary>
		internal override System.Drawing.Bitmap Apply(System.Drawing.Bitmap source, Action<int, int> progress)
		{
			System.Drawing.Imaging.PixelFormat format = source.PixelFormat == System.Drawing.Imaging.PixelFormat.Format24bppRgb
				? System.Drawing.Imaging.PixelFormat.Format24bppRgb : System.Drawing.Imaging.PixelFormat.Format32bppArgb;
			System.Drawing.Rectangle bounds = new System.Drawing.Rectangle(0, 0, source.Width, source.Height);
			System.Drawing.Bitmap result = source.Clone(bounds, format);
			System.Drawing.Imaging.BitmapData data = result.LockBits(bounds, ImageLockMode.ReadWrite, format);
			try
			{
				Pixelate(data.Scan0, data.Stride, data.Width, data.Height, System.Drawing.Image.GetPixelFormatSize(format) / 8, progress);
			}
			finally
			{
				result.UnlockBits(data);
			}
			return result;
		}

		private unsafe void Pixelate(IntPtr scan0, int stride, int width, int height, int bytesPerPixel, Action<int, int> progress)
		{
			byte* first = (byte*)scan0;
			long[] sums = new long[bytesPerPixel];
			for (int top = 0; top < height; top += m_intCellHeight)
			{
				int bottom = Math.Min(height, top + m_intCellHeight);
				for (int left = 0; left < width; left += m_intCellWidth)
				{
					int right = Math.Min(width, left + m_intCellWidth);
					int count = (bottom - top) * (right - left);
					Array.Clear(sums, 0, bytesPerPixel);
					for (int y = top; y < bottom; y++)
						for (int i = left * bytesPerPixel; i < right * bytesPerPixel; i++)
							sums[i % bytesPerPixel] += first[(long)y * stride + i];
					for (int y = top; y < bottom; y++)
						for (int i = left * bytesPerPixel; i < right * bytesPerPixel; i++)
							first[(long)y * stride + i] = (byte)((sums[i % bytesPerPixel] + count / 2) / count);
				}
				progress(bottom, height);
			}
		}
	}
}
