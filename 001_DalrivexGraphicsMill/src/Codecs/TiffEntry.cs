using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// One entry of a TIFF image file directory (IFD): its tag, field type, value count and value
	/// bytes (in the byte order of the file it comes from, little-endian when written here).
	/// </summary>
	internal sealed class TiffEntry
	{
		public ushort Tag;
		public ushort Type;
		public int Count;
		public byte[] Data;

		/// <summary>
		/// Bytes of one value of each TIFF field type (index = type).
		/// </summary>
		private static readonly int[] s_aTypeSizes = { 1, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8, 4 };

		public TiffEntry(ushort tag, ushort type, int count, byte[] data)
		{
			Tag = tag;
			Type = type;
			Count = count;
			Data = data;
		}

		private static int SizeOf(ushort type)
		{
			return type < s_aTypeSizes.Length ? s_aTypeSizes[type] : 1;
		}

		/// <summary>
		/// The entries of the directory at offset in a TIFF structure (offsets count from its
		/// header); next is the offset of the next directory, 0 for none.
		/// </summary>
		public static List<TiffEntry> ReadDirectory(byte[] tiff, int offset, out int next)
		{
			bool little = tiff[0] == 'I';
			List<TiffEntry> entries = new List<TiffEntry>();
			int count = ReadInt(tiff, offset, 2, little);
			for (int i = 0; i < count; i++)
			{
				int position = offset + 2 + i * 12;
				ushort type = (ushort)ReadInt(tiff, position + 2, 2, little);
				int valueCount = ReadInt(tiff, position + 4, 4, little);
				int size = SizeOf(type) * valueCount;
				int start = size > 4 ? ReadInt(tiff, position + 8, 4, little) : position + 8;
				if (size < 0 || start + size > tiff.Length)
					continue;
				byte[] data = new byte[size];
				Array.Copy(tiff, start, data, 0, size);
				entries.Add(new TiffEntry((ushort)ReadInt(tiff, position, 2, little), type, valueCount, data));
			}
			next = ReadInt(tiff, offset + 2 + count * 12, 4, little);
			return entries;
		}

		/// <summary>
		/// The offset of the first directory of a TIFF structure ("II" or "MM" header).
		/// </summary>
		public static int FirstDirectory(byte[] tiff)
		{
			if (tiff.Length < 8 || (tiff[0] != 'I' && tiff[0] != 'M') || tiff[1] != tiff[0])
				throw new MediaCorruptedException();
			return ReadInt(tiff, 4, 4, tiff[0] == 'I');
		}

		public static int ReadInt(byte[] data, int offset, int length, bool little)
		{
			if (offset < 0 || offset + length > data.Length)
				throw new MediaCorruptedException();
			uint value = 0;
			for (int i = 0; i < length; i++)
				value |= (uint)data[offset + (little ? i : length - 1 - i)] << (8 * i);
			return (int)value;
		}

		/// <summary>
		/// The values: one byte array for BYTE and UNDEFINED, one string for ASCII, otherwise one
		/// object a value (long, int, UnsignedRational, Rational, float, double).
		/// </summary>
		public object[] Decode(bool little)
		{
			switch (Type)
			{
				case 1:
				case 6:
				case 7:
					return new object[] { Data };
				case 2:
					return new object[] { Encoding.UTF8.GetString(Data).TrimEnd('\0') };
			}
			int size = SizeOf(Type);
			object[] values = new object[Data.Length / size];
			for (int i = 0; i < values.Length; i++)
			{
				int at = i * size;
				switch (Type)
				{
					case 3:
					case 4:
					case 13:
						values[i] = (long)(uint)ReadInt(Data, at, size, little);
						break;
					case 8:
						values[i] = (int)(short)ReadInt(Data, at, 2, little);
						break;
					case 9:
						values[i] = ReadInt(Data, at, 4, little);
						break;
					case 5:
						values[i] = new UnsignedRational((uint)ReadInt(Data, at, 4, little), (uint)ReadInt(Data, at + 4, 4, little));
						break;
					case 10:
						values[i] = new Rational(ReadInt(Data, at, 4, little), ReadInt(Data, at + 4, 4, little));
						break;
					case 11:
						values[i] = BitConverter.ToSingle(Ordered(at, 4, little), 0);
						break;
					default:
						values[i] = BitConverter.ToDouble(Ordered(at, 8, little), 0);
						break;
				}
			}
			return values;
		}

		private byte[] Ordered(int at, int size, bool little)
		{
			byte[] bytes = new byte[size];
			Array.Copy(Data, at, bytes, 0, size);
			if (little != BitConverter.IsLittleEndian)
				Array.Reverse(bytes);
			return bytes;
		}

		/// <summary>
		/// An entry of the type holding the values (as Decode gives them, or numbers), little-endian.
		/// </summary>
		public static TiffEntry Encode(ushort tag, ushort type, object[] values)
		{
			MemoryStream data = new MemoryStream();
			BinaryWriter writer = new BinaryWriter(data);
			foreach (object value in values)
			{
				switch (type)
				{
					case 1:
					case 6:
					case 7:
						if (value is byte[])
							writer.Write((byte[])value);
						else
							writer.Write(Convert.ToByte(value));
						break;
					case 2:
						writer.Write(Encoding.UTF8.GetBytes(Convert.ToString(value)));
						writer.Write((byte)0);
						break;
					case 3:
					case 8:
						writer.Write((ushort)Convert.ToInt64(value));
						break;
					case 5:
						writer.Write(((UnsignedRational)value).Dividend);
						writer.Write(((UnsignedRational)value).Divider);
						break;
					case 10:
						writer.Write(((Rational)value).Dividend);
						writer.Write(((Rational)value).Divider);
						break;
					case 11:
						writer.Write(Convert.ToSingle(value));
						break;
					case 12:
						writer.Write(Convert.ToDouble(value));
						break;
					default:
						writer.Write((uint)Convert.ToInt64(value));
						break;
				}
			}
			byte[] bytes = data.ToArray();
			return new TiffEntry(tag, type, bytes.Length / SizeOf(type), bytes);
		}

		/// <summary>
		/// Bytes that a directory of these entries takes with its values (even).
		/// </summary>
		public static int DirectorySize(List<TiffEntry> entries)
		{
			int size = 6 + 12 * entries.Count;
			foreach (TiffEntry entry in entries)
				if (entry.Data.Length > 4)
					size += (entry.Data.Length + 1) & ~1;
			return size;
		}

		/// <summary>
		/// Writes the directory, sorted by tag, at the writer's position (even, counted from the
		/// header), its longer values after it (little-endian).
		/// </summary>
		public static void WriteDirectory(BinaryWriter writer, List<TiffEntry> entries, int next)
		{
			entries.Sort(delegate(TiffEntry a, TiffEntry b) { return a.Tag.CompareTo(b.Tag); });
			long valueOffset = writer.BaseStream.Position + 6 + 12 * entries.Count;
			writer.Write((ushort)entries.Count);
			foreach (TiffEntry entry in entries)
			{
				writer.Write(entry.Tag);
				writer.Write(entry.Type);
				writer.Write(entry.Count);
				if (entry.Data.Length > 4)
				{
					writer.Write((uint)valueOffset);
					valueOffset += (entry.Data.Length + 1) & ~1;
				}
				else
				{
					writer.Write(entry.Data);
					writer.Write(new byte[4 - entry.Data.Length]);
				}
			}
			writer.Write(next);
			foreach (TiffEntry entry in entries)
				if (entry.Data.Length > 4)
				{
					writer.Write(entry.Data);
					if ((entry.Data.Length & 1) != 0)
						writer.Write((byte)0);
				}
		}
	}
}
