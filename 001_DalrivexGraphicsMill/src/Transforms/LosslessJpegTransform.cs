using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using BitMiracle.LibJpeg.Classic;

namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// Edits a JPEG file without recompressing it. The file's quantized DCT coefficients are read
	/// as they are (libjpeg's coefficient access, from the BitMiracle.LibJpeg.NET package); the
	/// blocks under a patch are encoded anew from its pixels, with the file's own sampling and
	/// quantization tables, and every other block is written back unchanged.
	/// </summary>
	public class LosslessJpegTransform : IDisposable
	{
		/// <summary>
		/// Where the k-th coefficient in file (zigzag) order stands in a block, row by row.
		/// </summary>
		private static readonly int[] s_arrNaturalOrder =
		{
			0, 1, 8, 16, 9, 2, 3, 10, 17, 24, 32, 25, 18, 11, 4, 5, 12, 19, 26, 33, 40, 48, 41, 34, 27, 20, 13, 6, 7, 14, 21, 28,
			35, 42, 49, 56, 57, 50, 43, 36, 29, 22, 15, 23, 30, 37, 44, 51, 58, 59, 52, 45, 38, 31, 39, 46, 53, 60, 61, 54, 47, 55, 62, 63,
		};

		/// <summary>
		/// The DCT's basis: s_arrBasis[u, x] is the weight of sample x in frequency u.
		/// </summary>
		private static readonly double[,] s_arrBasis = CreateBasis();

		private byte[] m_arrData;
		private Size m_objBlockSize;

		public LosslessJpegTransform()
		{
		}

		public LosslessJpegTransform(Stream stream)
		{
			Open(stream);
		}

		public bool Opened
		{
			get
			{
				return m_arrData != null;
			}
		}

		public void Open(string fileName)
		{
			using (FileStream stream = File.OpenRead(fileName))
				Open(stream);
		}

		/// <summary>
		/// Reads the whole stream, from its start where it can seek; the stream is not kept.
		/// </summary>
		public void Open(Stream stream)
		{
			if (stream == null)
				throw new ArgumentNullException("stream");
			if (stream.CanSeek)
				stream.Position = 0;
			MemoryStream copy = new MemoryStream();
			stream.CopyTo(copy);
			byte[] data = copy.ToArray();
			if (data.Length < 2 || data[0] != 0xFF || data[1] != (int)JPEG_MARKER.SOI)
				throw new MediaUnsupportedException();
			jpeg_decompress_struct info = ReadHeader(data);
			int maxH = 1;
			for (int c = 0; c < info.Num_components; c++)
				maxH = Math.Max(maxH, info.Comp_info[c].H_samp_factor);
			m_objBlockSize = new Size(8 * maxH, 8 * info.Max_v_samp_factor);
			m_arrData = data;
		}

		public void Close()
		{
			m_arrData = null;
		}

		public void Dispose()
		{
			Close();
		}

		private byte[] Data
		{
			get
			{
				if (m_arrData == null)
					throw new Exception("No JPEG file is open.");
				return m_arrData;
			}
		}

		/// <summary>
		/// Writes the file as it was opened, byte for byte.
		/// </summary>
		public void Write(Stream stream)
		{
			byte[] data = Data;
			stream.Write(data, 0, data.Length);
		}

		public void Write(string fileName)
		{
			byte[] data = Data;
			try
			{
				File.WriteAllBytes(fileName, data);
			}
			catch (IOException e)
			{
				throw new Win32Exception(e);
			}
			catch (UnauthorizedAccessException e)
			{
				throw new Win32Exception(e);
			}
		}

		/// <summary>
		/// Moves the rectangle's edges onto the grid of the file's blocks (MCUs of 8 or 16 pixels,
		/// as its colour sampling gives).
		/// </summary>
		public Rectangle AlignToSampleSize(Rectangle rectangle, JpegAlignToSampleSizeMode mode)
		{
			if (m_arrData == null)
				throw new Exception("No JPEG file is open.");
			int width = m_objBlockSize.Width;
			int height = m_objBlockSize.Height;
			return Rectangle.FromLTRB((int)Math.Floor((double)rectangle.Left / width) * width, (int)Math.Floor((double)rectangle.Top / height) * height,
				(int)Math.Ceiling((double)rectangle.Right / width) * width, (int)Math.Ceiling((double)rectangle.Bottom / height) * height);
		}

		/// <summary>
		/// Writes the file with the blocks under the patch encoded anew from its pixels, and all
		/// others as they are. The patch lies on the block grid: at location, and ending on the grid
		/// or at the image's edge.
		/// </summary>
		public void WritePatched(Stream stream, Point location, Bitmap patch)
		{
			if (patch == null || patch.IsEmpty)
				throw new ArgumentException("The patch is empty.", "patch");
			jpeg_decompress_struct source = ReadHeader(Data);
			Rectangle area = new Rectangle(location, new Size(patch.Width, patch.Height));
			Rectangle aligned = AlignToSampleSize(area, JpegAlignToSampleSizeMode.AlignByMaximum);
			aligned.Intersect(new Rectangle(0, 0, source.Image_width, source.Image_height));
			if (aligned != area)
				throw new ArgumentException("The patch does not lie on the blocks of the image.", "location");
			if (source.Num_components != 1 && source.Jpeg_color_space != J_COLOR_SPACE.JCS_YCbCr)
				throw new MediaUnsupportedException();

			int[][] tables = ReadQuantizationTables(m_arrData);
			byte[] pixels = ReadPixels(patch);
			jvirt_array<JBLOCK>[] coefficients = source.jpeg_read_coefficients();
			double[] samples = new double[64];
			for (int c = 0; c < source.Num_components; c++)
			{
				jpeg_component_info component = source.Comp_info[c];
				int scaleX = m_objBlockSize.Width / 8 / component.H_samp_factor;
				int scaleY = m_objBlockSize.Height / 8 / component.V_samp_factor;
				int blocksHigh = (source.Image_height + 8 * scaleY - 1) / (8 * scaleY);
				for (int by = area.Top / 8 / scaleY; by * 8 * scaleY < area.Bottom && by < blocksHigh; by++)
				{
					JBLOCK[] row = coefficients[c].Access(by, 1)[0];
					for (int bx = area.Left / 8 / scaleX; bx * 8 * scaleX < area.Right && bx < component.Width_in_blocks; bx++)
					{
						for (int i = 0; i < 64; i++)
							samples[i] = Sample(pixels, area.Width, area.Height, (bx * 8 + i % 8) * scaleX - area.Left, (by * 8 + i / 8) * scaleY - area.Top, scaleX, scaleY, c) - 128;
						Encode(samples, tables[component.Quant_tbl_no], row[bx]);
					}
				}
			}

			jpeg_compress_struct result = new jpeg_compress_struct();
			result.jpeg_stdio_dest(stream);
			source.jpeg_copy_critical_parameters(result);
			result.jpeg_write_coefficients(coefficients);
			// JFIF (APP0) and Adobe (APP14) headers are written by the encoder itself.
			foreach (jpeg_marker_struct marker in source.Marker_list)
				if (marker.Marker != (int)JPEG_MARKER.APP0 && marker.Marker != (int)JPEG_MARKER.APP14)
					result.jpeg_write_marker(marker.Marker, marker.Data);
			result.jpeg_finish_compress();
			source.jpeg_finish_decompress();
		}

		private static jpeg_decompress_struct ReadHeader(byte[] data)
		{
			jpeg_decompress_struct info = new jpeg_decompress_struct();
			info.jpeg_stdio_src(new MemoryStream(data));
			info.jpeg_save_markers((int)JPEG_MARKER.COM, 0xFFFF);
			for (int i = 0; i < 16; i++)
				info.jpeg_save_markers((int)JPEG_MARKER.APP0 + i, 0xFFFF);
			try
			{
				info.jpeg_read_header(true);
			}
			catch (System.Exception e)
			{
				throw new MediaCorruptedException(e);
			}
			return info;
		}

		/// <summary>
		/// The file's quantization tables (DQT segments before the first scan), in natural order.
		/// </summary>
		private static int[][] ReadQuantizationTables(byte[] data)
		{
			int[][] tables = new int[4][];
			for (int position = 2; position + 4 <= data.Length && data[position] == 0xFF && data[position + 1] != (int)JPEG_MARKER.SOS; position += 2 + (data[position + 2] << 8 | data[position + 3]))
			{
				int end = position + 2 + (data[position + 2] << 8 | data[position + 3]);
				for (int i = position + 4; data[position + 1] == (int)JPEG_MARKER.DQT && i < end; )
				{
					bool wide = data[i] >> 4 != 0;
					int[] table = tables[data[i++] & 3] = new int[64];
					for (int k = 0; k < 64; k++, i += wide ? 2 : 1)
						table[s_arrNaturalOrder[k]] = wide ? data[i] << 8 | data[i + 1] : data[i];
				}
			}
			return tables;
		}

		/// <summary>
		/// The patch's pixels, 24-bit, row after row.
		/// </summary>
		private static byte[] ReadPixels(Bitmap patch)
		{
			Rectangle bounds = new Rectangle(0, 0, patch.Width, patch.Height);
			byte[] pixels = new byte[bounds.Width * 3 * bounds.Height];
			patch.Lock();
			try
			{
				using (System.Drawing.Bitmap copy = patch._GdiBitmap.Clone(bounds, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
				{
					System.Drawing.Imaging.BitmapData data = copy.LockBits(bounds, ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
					for (int y = 0; y < bounds.Height; y++)
						Marshal.Copy((IntPtr)((long)data.Scan0 + (long)y * data.Stride), pixels, y * bounds.Width * 3, bounds.Width * 3);
					copy.UnlockBits(data);
				}
			}
			finally
			{
				patch.Unlock();
			}
			return pixels;
		}

		/// <summary>
		/// One sample of a component (0 Y, 1 Cb, 2 Cr): the average of the scaleX by scaleY pixels
		/// from (x, y); pixels past the patch's edge repeat its last ones.
		/// </summary>
		private static double Sample(byte[] pixels, int width, int height, int x, int y, int scaleX, int scaleY, int component)
		{
			double sum = 0;
			for (int j = 0; j < scaleY; j++)
			{
				for (int i = 0; i < scaleX; i++)
				{
					int offset = (Math.Min(y + j, height - 1) * width + Math.Min(x + i, width - 1)) * 3;
					int r = pixels[offset + 2], g = pixels[offset + 1], b = pixels[offset];
					sum += component == 0 ? 0.299 * r + 0.587 * g + 0.114 * b
						: component == 1 ? -0.168736 * r - 0.331264 * g + 0.5 * b + 128
						: 0.5 * r - 0.418688 * g - 0.081312 * b + 128;
				}
			}
			return sum / (scaleX * scaleY);
		}

		/// <summary>
		/// The forward DCT of 8x8 level-shifted samples, divided by the quantization table.
		/// </summary>
		private static void Encode(double[] samples, int[] table, JBLOCK block)
		{
			for (int v = 0; v < 8; v++)
			{
				for (int u = 0; u < 8; u++)
				{
					double sum = 0;
					for (int y = 0; y < 8; y++)
						for (int x = 0; x < 8; x++)
							sum += samples[y * 8 + x] * s_arrBasis[u, x] * s_arrBasis[v, y];
					block[v * 8 + u] = (short)Math.Round(sum / table[v * 8 + u]);
				}
			}
		}

		private static double[,] CreateBasis()
		{
			double[,] basis = new double[8, 8];
			for (int u = 0; u < 8; u++)
				for (int x = 0; x < 8; x++)
					basis[u, x] = (u == 0 ? Math.Sqrt(0.125) : 0.5) * Math.Cos((2 * x + 1) * u * Math.PI / 16);
			return basis;
		}
	}
}
