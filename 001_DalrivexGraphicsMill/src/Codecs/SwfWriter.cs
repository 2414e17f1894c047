/*
 * Builds a whole uncompressed SWF file from one bitmap. The picture, a shape filled with it, its
 * placement, a frame end and the end tag go into a buffer first. Then the "FWS" header, which
 * holds the total length, is written ahead of them. Settings come from OnImportEncoderOptions or
 * from the defaults, and _OpenWriter must supply the stream before _SaveFrame. Bit-packed
 * structures (rectangles, matrices, shape records) go through the nested Bits writer, which gets
 * its field widths from Size.
 */
using System;
using System.IO;
using System.IO.Compression;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Writes an image as a Flash (SWF 8) movie of one frame: the picture (DefineBitsLossless or
	/// DefineBitsJPEG2), a rectangle of its size filled with it (DefineShape), placed and shown.
	/// </summary>
	internal sealed class SwfWriter : FormatWriter
	{
		/// <summary>
		/// Twips per pixel. The stage and shape sizes are pixels times 20, and the fill matrix
		/// scales each bitmap pixel by 20 to match.
		/// </summary>
		private const int Twips = 20;
		private Stream m_pStream;
		private SwfEncoderOptions m_pOptions = new SwfEncoderOptions();

		public SwfWriter()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Swf;
			_Info.Name = "SWF";
			_Info.Description = "SWF Files";
			_Info.FilterString = "*.swf";
		}

		public override object Clone()
		{
			return new SwfWriter();
		}

		public override IFrame GetEmptyFrame()
		{
			return new SwfFrame(new SwfEncoderOptions());
		}

		internal override void _OpenWriter(Stream stream)
		{
			m_pStream = stream;
		}

		internal override void _CloseWriter()
		{
			m_pStream = null;
		}

		protected internal override void OnImportEncoderOptions(IEncoderOptions options)
		{
			m_pOptions = (SwfEncoderOptions)options;
		}

		internal override void _SaveFrame(Frame frame, Bitmap bitmap)
		{
			if (_WrittenFrameCount > 0)
				throw new Exception("This writer holds one frame.");

			System.Drawing.Bitmap image = bitmap._GdiBitmap;
			MemoryStream tags = new MemoryStream();
			// JPEG: DefineBitsJPEG2 (code 21) with character id 1. Otherwise DefineBitsLossless
			// (code 20) with id 1, format 5 (32-bit pixels), and width and height as 16-bit
			// little-endian numbers.
			if (m_pOptions.Compression == CompressionType.Jpeg)
				WriteTag(tags, 21, Concat(new byte[] { 1, 0 }, Jpeg(image, m_pOptions.Quality)));
			else
				WriteTag(tags, 20, Concat(new byte[] { 1, 0, 5, (byte)image.Width, (byte)(image.Width >> 8), (byte)image.Height, (byte)(image.Height >> 8) }, Zlib(image)));
			WriteTag(tags, 2, Shape(image.Width * Twips, image.Height * Twips));
			// PlaceObject2 (code 26): flag 0x02 says a character id follows; depth 1, character 2,
			// which is the shape.
			WriteTag(tags, 26, new byte[] { 0x02, 1, 0, 2, 0 });
			// ShowFrame, then End.
			WriteTag(tags, 1, new byte[0]);
			WriteTag(tags, 0, new byte[0]);

			Bits header = new Bits();
			WriteRectangle(header, image.Width * Twips, image.Height * Twips);
			// Frame rate in 8.8 fixed point, low byte first: 0 and 12 make 12 frames a second. A
			// frame count of 1 follows as a little-endian 16-bit number.
			header.Write(0, 8);
			header.Write(12, 8);
			header.Write(1, 8);
			header.Write(0, 8);
			byte[] frameHeader = header.ToArray();

			BinaryWriter writer = new BinaryWriter(m_pStream);
			writer.Write(new byte[] { (byte)'F', (byte)'W', (byte)'S', 8 });
			// The length counts the whole file: 8 bytes for signature, version and this field,
			// then the header and the tags. This is why the tags were buffered first.
			writer.Write((uint)(8 + frameHeader.Length + tags.Length));
			writer.Write(frameHeader);
			tags.WriteTo(m_pStream);
			writer.Flush();
		}

		private static void WriteTag(Stream stream, int code, byte[] body)
		{
			BinaryWriter writer = new BinaryWriter(stream);
			// Always the long tag header: 0x3F in the six length bits says a 32-bit length
			// follows, so bodies of any size fit. For example, code 2 gives 0x00BF.
			writer.Write((ushort)((code << 6) | 0x3F));
			writer.Write(body.Length);
			writer.Write(body);
		}

		private static byte[] Concat(byte[] first, byte[] second)
		{
			byte[] result = new byte[first.Length + second.Length];
			first.CopyTo(result, 0);
			second.CopyTo(result, first.Length);
			return result;
		}

		private static byte[] Jpeg(System.Drawing.Bitmap image, int quality)
		{
			System.Drawing.Imaging.ImageCodecInfo codec = Array.Find(System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders(), delegate(System.Drawing.Imaging.ImageCodecInfo c)
			{
				return c.FormatID == System.Drawing.Imaging.ImageFormat.Jpeg.Guid;
			});
			System.Drawing.Imaging.EncoderParameters parameters = new System.Drawing.Imaging.EncoderParameters(1);
			parameters.Param[0] = new System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)quality);
			MemoryStream jpeg = new MemoryStream();
			image.Save(jpeg, codec, parameters);
			return jpeg.ToArray();
		}

		/// <summary>
		/// The pixels as 0RGB, zlib-compressed.
		/// </summary>
		private static byte[] Zlib(System.Drawing.Bitmap image)
		{
			// Each pixel becomes four bytes: a zero byte, then red, green and blue, as format 5
			// stores them. Rows of four-byte pixels need no padding.
			int[] pixels = Transforms.BitmapTransform.GetPixels(image);
			byte[] data = new byte[pixels.Length * 4];
			for (int i = 0; i < pixels.Length; i++)
			{
				data[4 * i + 1] = (byte)(pixels[i] >> 16);
				data[4 * i + 2] = (byte)(pixels[i] >> 8);
				data[4 * i + 3] = (byte)pixels[i];
			}
			MemoryStream result = new MemoryStream();
			// DeflateStream writes raw deflate, so the zlib header goes before it and the Adler-32
			// of the uncompressed bytes goes after it, big-endian. Leaving the stream open lets
			// disposal flush the deflate data before the checksum is written.
			result.WriteByte(0x78);
			result.WriteByte(0x9C);
			using (DeflateStream deflate = new DeflateStream(result, CompressionMode.Compress, true))
				deflate.Write(data, 0, data.Length);
			uint a = 1, b = 0;
			foreach (byte value in data)
			{
				a = (a + value) % 65521;
				b = (b + a) % 65521;
			}
			uint adler = (b << 16) | a;
			result.Write(new byte[] { (byte)(adler >> 24), (byte)(adler >> 16), (byte)(adler >> 8), (byte)adler }, 0, 4);
			return result.ToArray();
		}

		/// <summary>
		/// DefineShape 2: a width x height rectangle filled with bitmap 1, scaled from pixels to twips.
		/// </summary>
		private static byte[] Shape(int width, int height)
		{
			Bits bits = new Bits();
			// Shape id 2, then its bounds in twips.
			bits.Write(2, 8);
			bits.Write(0, 8);
			WriteRectangle(bits, width, height);
			bits.Write(1, 8);
			// One fill style: type 0x41, a clipped bitmap fill of bitmap 1, with a matrix.
			bits.Write(0x41, 8);
			bits.Write(1, 8);
			bits.Write(0, 8);
			// 20.0 in 16.16 fixed point (1310720), which needs 22 bits by Size; no rotation and no
			// translation follow.
			int scale = Twips << 16;
			bits.Write(1, 1);
			bits.Write(Size(scale), 5);
			bits.Write(scale, Size(scale));
			bits.Write(scale, Size(scale));
			bits.Write(0, 1);
			bits.Write(0, 5);
			bits.Align();
			// No line styles; fill style indexes take one bit and line style indexes take none.
			bits.Write(0, 8);
			bits.Write(1, 4);
			bits.Write(0, 4);
			// Move to the origin with fill style 1, go round clockwise, end.
			bits.Write(0x05, 6);
			// Five bits for each move coordinate, both zero, then fill style 1 as a one-bit index.
			bits.Write(1, 5);
			bits.Write(0, 1);
			bits.Write(0, 1);
			bits.Write(1, 1);
			WriteEdge(bits, false, width);
			WriteEdge(bits, true, height);
			WriteEdge(bits, false, -width);
			WriteEdge(bits, true, -height);
			// Six zero bits form the end-of-shape record.
			bits.Write(0, 6);
			return bits.ToArray();
		}

		private static void WriteEdge(Bits bits, bool vertical, int delta)
		{
			// An edge's delta has 17 bits at most, so long edges go in steps.
			while (delta != 0)
			{
				// For example, an 80000-twip edge (4000 pixels) is written as 65535, then 14465.
				int step = Math.Max(-65535, Math.Min(65535, delta));
				// Straight edge record: NumBits 15 means 17 bits. Then come a general-line flag of
				// 0 and the axis flag.
				bits.Write(3, 2);
				bits.Write(15, 4);
				bits.Write(0, 1);
				bits.Write(vertical ? 1 : 0, 1);
				bits.Write(step, 17);
				delta -= step;
			}
		}

		private static void WriteRectangle(Bits bits, int width, int height)
		{
			// Both corners start at 0,0. The shared bit count, at most 31 in five bits, is large
			// enough for the bigger of width and height.
			int size = Math.Max(Size(width), Size(height));
			bits.Write(size, 5);
			bits.Write(0, size);
			bits.Write(width, size);
			bits.Write(0, size);
			bits.Write(height, size);
			bits.Align();
		}

		/// <summary>
		/// The bits that hold value as a signed number.
		/// </summary>
		private static int Size(int value)
		{
			// Counts up until the value shifted right by size - 1 is zero. For example, 2000 gives
			// 12, since 12 signed bits hold up to 2047, and 0 gives 1.
			int size = 1;
			while ((value >> (size - 1)) != 0)
				size++;
			return size;
		}

		/// <summary>
		/// Writes values bit by bit, the highest bit first.
		/// </summary>
		private sealed class Bits
		{
			private MemoryStream m_pStream = new MemoryStream();
			private int m_intByte;
			private int m_intCount;

			public void Write(int value, int count)
			{
				for (int i = count - 1; i >= 0; i--)
				{
					// A negative value is written as its low count bits in two's complement, which
					// is how the signed edge deltas are stored.
					m_intByte = (m_intByte << 1) | ((value >> i) & 1);
					if (++m_intCount == 8)
					{
						m_pStream.WriteByte((byte)m_intByte);
						m_intByte = 0;
						m_intCount = 0;
					}
				}
			}

			public void Align()
			{
				// Pads the current byte with zero bits, so that rectangles, record lists and the
				// bytes after them start on a byte boundary.
				while (m_intCount != 0)
					Write(0, 1);
			}

			public byte[] ToArray()
			{
				Align();
				return m_pStream.ToArray();
			}
		}
	}
}
