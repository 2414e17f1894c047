using System;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// What the time stamps of synchronised lyrics count (the ID3 values).
	/// </summary>
	public enum ID3LyricsTimestampFormat
	{
		MpegFrames = 1,
		MilliSeconds = 2
	}

	/// <summary>
	/// The synchronised lyrics of an ID3v2 'SYLT' frame: each text by its time stamp.
	/// </summary>
	public class ID3SynchronisedLyrics : MetadataDictionary
	{
		private ID3LyricsTimestampFormat m_enuTimestampFormat;

		public ID3LyricsTimestampFormat TimestampFormat
		{
			get
			{
				return m_enuTimestampFormat;
			}
		}

		/// <summary>
		/// The time stamp, as a number.
		/// </summary>
		public override string GetKeyDescription(object key)
		{
			return ToKey(key).ToString(System.Globalization.CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// The first 'SYLT' frame of the ID3v2 (2.3 or 2.4) tag at the file's start, or null.
		/// </summary>
		internal static ID3SynchronisedLyrics _Read(string fileName)
		{
			byte[] header = new byte[10];
			using (FileStream file = File.OpenRead(fileName))
			{
				if (file.Read(header, 0, 10) < 10 || Encoding.ASCII.GetString(header, 0, 3) != "ID3" || header[3] < 3)
					return null;
				byte[] tag = new byte[SyncSafe(header, 6)];
				file.Read(tag, 0, tag.Length);
				for (int position = 0; position + 10 <= tag.Length && tag[position] != 0; )
				{
					int size = header[3] == 3 ? tag[position + 4] << 24 | tag[position + 5] << 16 | tag[position + 6] << 8 | tag[position + 7] : SyncSafe(tag, position + 4);
					if (Encoding.ASCII.GetString(tag, position, 4) == "SYLT")
						return Parse(tag, position + 10, Math.Min(tag.Length, position + 10 + size));
					position += 10 + size;
				}
			}
			return null;
		}

		private static int SyncSafe(byte[] data, int offset)
		{
			return data[offset] << 21 | data[offset + 1] << 14 | data[offset + 2] << 7 | data[offset + 3];
		}

		/// <summary>
		/// The frame's body: text encoding, language, time stamp format, content type and
		/// descriptor, then each text (ended by a zero) with its 32-bit time stamp.
		/// </summary>
		private static ID3SynchronisedLyrics Parse(byte[] data, int start, int end)
		{
			ID3SynchronisedLyrics lyrics = new ID3SynchronisedLyrics();
			byte encoding = data[start];
			lyrics.m_enuTimestampFormat = (ID3LyricsTimestampFormat)data[start + 4];
			int position = start + 6;
			ReadText(data, ref position, end, encoding);
			while (position + 4 <= end)
			{
				string text = ReadText(data, ref position, end, encoding);
				if (position + 4 > end)
					break;
				lyrics[(long)(uint)(data[position] << 24 | data[position + 1] << 16 | data[position + 2] << 8 | data[position + 3])] = text;
				position += 4;
			}
			return lyrics;
		}

		/// <summary>
		/// A text in ISO-8859-1 (0), UTF-16 with a byte order mark (1), UTF-16BE (2) or UTF-8 (3),
		/// and the position after its terminating zero.
		/// </summary>
		private static string ReadText(byte[] data, ref int position, int end, byte encoding)
		{
			int width = encoding == 1 || encoding == 2 ? 2 : 1;
			int length = 0;
			while (position + length + width <= end && (data[position + length] != 0 || data[position + length + width - 1] != 0))
				length += width;
			Encoding decoder = encoding == 3 ? Encoding.UTF8 : encoding == 2 || encoding == 1 && data[position] == 0xFE ? Encoding.BigEndianUnicode : encoding == 1 ? Encoding.Unicode : Encoding.GetEncoding(28591);
			string text = decoder.GetString(data, position, length).TrimStart('\uFEFF');
			position += length + width;
			return text;
		}
	}
}
