/*
 * Turns a GIF's block structure into one record per frame and serves frames from those records.
 * Opening copies the whole input into memory, and Parse walks the blocks once to fill the screen
 * fields, the global table and the frame list, which gives _FrameCount. A frame's pixels come from
 * SingleFrameGif, which copies that frame's data out of the kept bytes into a new one-frame file.
 * Closing drops both the bytes and the records.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads the frames of a GIF file as they are stored (each its own size, at its offset), with
	/// the file's and each frame's settings. The blocks are read here; GDI+ decodes a frame's pixels
	/// from a one-frame GIF made of that frame's blocks.
	/// </summary>
	public sealed class GifReader : FormatReader
	{
		/// <summary>
		/// Where a frame's blocks lie and what they say.
		/// </summary>
		private sealed class FrameBlocks
		{
			/// <summary>
			/// Parse fills this as blocks go by. A graphic control extension sets Disposal, Delay
			/// and ColorKeyIndex before its image descriptor sets the rest. ColorKeyIndex stays -1
			/// when no transparent index is flagged.
			/// </summary>
			public int Left, Top, Width, Height, Delay, ColorKeyIndex = -1, BitsPerPixel;
			public DisposalMethod Disposal;
			public bool Interlaced;
			public byte[] LocalPalette;
			/// <summary>
			/// DataStart is the LZW minimum code size byte, and DataEnd is just past the zero block
			/// that ends the data, so the range can be copied unchanged.
			/// </summary>
			public int DataStart, DataEnd;
		}

		private byte[] m_aData;
		private int m_intWidth;
		private int m_intHeight;
		private int m_intBackgroundEntryIndex;
		private int m_intPlaybackCount;
		private byte[] m_aGlobalPalette;
		private List<FrameBlocks> m_pFrames;

		public GifReader()
		{
			_Info.MediaFormat = Codecs.MediaFormat.Gif;
			_Info.Name = "GIF";
			_Info.Description = "GIF Files";
			_Info.FilterString = "*.gif";
		}

		public GifReader(string fileName) : this()
		{
			Open(fileName);
		}

		public override int CodecPriority
		{
			get
			{
				return 1;
			}
		}

		public override object Clone()
		{
			return new GifReader();
		}

		public int Width
		{
			get
			{
				CheckOpened();
				return m_intWidth;
			}
		}

		public int Height
		{
			get
			{
				CheckOpened();
				return m_intHeight;
			}
		}

		public int BackgroundEntryIndex
		{
			get
			{
				CheckOpened();
				return m_intBackgroundEntryIndex;
			}
		}

		/// <summary>
		/// How many times the animation plays; 0 for ever.
		/// </summary>
		public int PlaybackCount
		{
			get
			{
				CheckOpened();
				return m_intPlaybackCount;
			}
		}

		/// <summary>
		/// The file's global colour table, or null.
		/// </summary>
		public ColorPalette GlobalPalette
		{
			get
			{
				CheckOpened();
				return m_aGlobalPalette == null ? null : ToPalette(m_aGlobalPalette);
			}
		}

		protected internal override IFrame OnFrameLoad(int index)
		{
			return new GifFrame(this, index);
		}

		internal override void _OpenReader(string fileName)
		{
			_OpenReader(new MemoryStream(File.ReadAllBytes(fileName)));
		}

		internal override void _OpenReader(Stream stream)
		{
			MemoryStream copy = new MemoryStream();
			stream.CopyTo(copy);
			try
			{
				Parse(copy.ToArray());
			}
			catch (IndexOutOfRangeException e)
			{
				// Truncated data makes Parse index past the array's end, and that exception is
				// reported as corrupted media.
				throw new MediaCorruptedException(e);
			}
			_FrameCount = m_pFrames.Count;
		}

		internal override void _CloseReader()
		{
			m_aData = null;
			m_pFrames = null;
		}

		internal override void _LoadFrameParameters(Frame frame)
		{
			FrameBlocks blocks = m_pFrames[frame._Index];
			// Every frame is reported as 8-bit indexed at 72 dpi, whatever its table size.
			frame._Initialize(blocks.Width, blocks.Height, PixelFormat.Format8bppIndexed, 72f, 72f);
			GifFrame gifFrame = frame as GifFrame;
			if (gifFrame != null)
				gifFrame._SetGifParameters(blocks.Left, blocks.Top, blocks.Delay, blocks.Disposal, blocks.Interlaced, blocks.LocalPalette != null, blocks.ColorKeyIndex, blocks.BitsPerPixel);
		}

		internal override void _LoadFrameBitmap(Frame frame, Bitmap bitmap, int thumbnailWidth, int thumbnailHeight)
		{
			Lock();
			try
			{
				CheckOpened();
				// The thumbnail sizes are not used: the full frame is decoded from a one-frame
				// GIF.
				bitmap._GdiBitmap = Bitmap.LoadGdiBitmap(new MemoryStream(SingleFrameGif(m_pFrames[frame._Index])));
			}
			finally
			{
				Unlock();
			}
		}

		private void Parse(byte[] data)
		{
			// 13 bytes is the header plus the logical screen descriptor. Only the 'GIF' signature
			// is checked.
			if (data.Length < 13 || data[0] != 'G' || data[1] != 'I' || data[2] != 'F')
				throw new MediaCorruptedException();
			m_aData = data;
			// Sizes are little-endian 16-bit values, so bytes 0x40 0x01 give 320.
			m_intWidth = data[6] | data[7] << 8;
			m_intHeight = data[8] | data[9] << 8;
			m_intBackgroundEntryIndex = data[11];
			int position = 13;
			m_aGlobalPalette = null;
			// Bit 7 flags a global table of 3 << (n + 1) bytes, with n in the low three bits. For
			// example, n = 7 gives 768 bytes, or 256 colours.
			if ((data[10] & 0x80) != 0)
			{
				m_aGlobalPalette = Slice(data, position, 3 << ((data[10] & 7) + 1));
				position += m_aGlobalPalette.Length;
			}
			m_pFrames = new List<FrameBlocks>();
			m_intPlaybackCount = 1;
			// Extensions fill this record ahead of the image descriptor they precede, and a new
			// record is started after each image.
			FrameBlocks next = new FrameBlocks();
			// 0x3B is the trailer. Data without it runs past the end and is reported as corrupted.
			while (data[position] != 0x3B)
			{
				if (data[position] == 0x21)
				{
					int label = data[position + 1];
					int block = position + 2;
					// In the graphic control extension, block is the size byte and block + 1 holds
					// the flags: disposal in bits 2-4, transparency in bit 0.
					if (label == 0xF9)
					{
						next.Disposal = (DisposalMethod)((data[block + 1] >> 2) & 7);
						next.Delay = data[block + 2] | data[block + 3] << 8;
						if ((data[block + 1] & 1) != 0)
							next.ColorKeyIndex = data[block + 4];
					}
					else if (label == 0xFF && data[block] == 11 && data[block + 12] == 3 && data[block + 13] == 1)
					{
						// The loop count says how often the animation repeats after it has played once.
						int loops = data[block + 14] | data[block + 15] << 8;
						// Without this block the count stays 1. A loop count of 2 gives 3 plays,
						// and 0 stays 0, meaning for ever.
						m_intPlaybackCount = loops == 0 ? 0 : loops + 1;
					}
					position = SkipSubBlocks(data, block);
				}
				else if (data[position] == 0x2C)
				{
					next.Left = data[position + 1] | data[position + 2] << 8;
					next.Top = data[position + 3] | data[position + 4] << 8;
					next.Width = data[position + 5] | data[position + 6] << 8;
					next.Height = data[position + 7] | data[position + 8] << 8;
					int flags = data[position + 9];
					next.Interlaced = (flags & 0x40) != 0;
					position += 10;
					// A frame without its own table takes the global table's bit count, or 0 when
					// there is no table at all.
					int tableBits = (m_aGlobalPalette == null ? 0 : (data[10] & 7) + 1);
					if ((flags & 0x80) != 0)
					{
						tableBits = (flags & 7) + 1;
						next.LocalPalette = Slice(data, position, 3 << tableBits);
						position += next.LocalPalette.Length;
					}
					next.BitsPerPixel = tableBits;
					next.DataStart = position;
					// position + 1 steps over the LZW minimum code size byte.
					position = SkipSubBlocks(data, position + 1);
					next.DataEnd = position;
					m_pFrames.Add(next);
					next = new FrameBlocks();
				}
				else
					throw new MediaCorruptedException();
			}
		}

		private static int SkipSubBlocks(byte[] data, int position)
		{
			// Each sub-block starts with its length byte, and a zero length ends the chain. For
			// example, bytes 3, x, x, x, 0 starting at 10 return 15.
			while (data[position] != 0)
				position += data[position] + 1;
			return position + 1;
		}

		private static byte[] Slice(byte[] data, int start, int length)
		{
			byte[] result = new byte[length];
			Array.Copy(data, start, result, 0, length);
			return result;
		}

		internal static ColorPalette ToPalette(byte[] table)
		{
			System.Drawing.Color[] entries = new System.Drawing.Color[table.Length / 3];
			for (int i = 0; i < entries.Length; i++)
				entries[i] = System.Drawing.Color.FromArgb(table[3 * i], table[3 * i + 1], table[3 * i + 2]);
			return new ColorPalette(entries);
		}

		/// <summary>
		/// A GIF whose screen is the frame: its colour table, its transparency and its image data.
		/// </summary>
		private byte[] SingleFrameGif(FrameBlocks frame)
		{
			// With neither a local nor a global table, a two-entry black-and-white table is
			// written.
			byte[] table = frame.LocalPalette ?? m_aGlobalPalette ?? new byte[] { 0, 0, 0, 255, 255, 255 };
			// This finds the smallest bit count, at least 1, whose 3 << bits bytes hold the table:
			// 96 bytes give 5, and 768 give 8.
			int tableBits = 1;
			while (3 << tableBits < table.Length)
				tableBits++;
			MemoryStream gif = new MemoryStream();
			gif.Write(new byte[] { (byte)'G', (byte)'I', (byte)'F', (byte)'8', (byte)'9', (byte)'a' }, 0, 6);
			gif.Write(new byte[] { (byte)frame.Width, (byte)(frame.Width >> 8), (byte)frame.Height, (byte)(frame.Height >> 8), (byte)(0x80 | (tableBits - 1)), 0, 0 }, 0, 7);
			gif.Write(table, 0, table.Length);
			// The header declares a power-of-two table, so a shorter table is padded with zero
			// entries.
			gif.Write(new byte[3 * (1 << tableBits) - table.Length], 0, 3 * (1 << tableBits) - table.Length);
			if (frame.ColorKeyIndex >= 0)
				gif.Write(new byte[] { 0x21, 0xF9, 4, 1, 0, 0, (byte)frame.ColorKeyIndex, 0 }, 0, 8);
			// The image is placed at 0,0 with no local table, so it reads the table written above.
			// The frame's offset is not applied, but interlacing is kept.
			gif.Write(new byte[] { 0x2C, 0, 0, 0, 0, (byte)frame.Width, (byte)(frame.Width >> 8), (byte)frame.Height, (byte)(frame.Height >> 8), (byte)(frame.Interlaced ? 0x40 : 0) }, 0, 10);
			gif.Write(m_aData, frame.DataStart, frame.DataEnd - frame.DataStart);
			gif.WriteByte(0x3B);
			return gif.ToArray();
		}
	}
}
