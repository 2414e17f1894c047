using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// One frame of a PSD file as its layer record tells it (frame 0 is the merged image), with a
	/// text layer's settings from its type tool data ('TySh').
	/// </summary>
	internal sealed class PsdLayer
	{
		public string Name = "";
		public int Left, Top, Width, Height;
		public bool Visible = true;
		public PsdFrameType Type = PsdFrameType.Raster;
		/// <summary>
		/// The layer's place among ImageMagick's images of the file (0 is the merged image), which
		/// leaves out the layers without pixels; -1 for those.
		/// </summary>
		public int ImageIndex = -1;

		public string Text;
		public Drawing.Font Font;
		public PsdTextJustification Justification;
		public float FirstLineIndent, LeftIndent, RightIndent, SpaceBeforeParagraph, SpaceAfterParagraph;
		public Color Color;
		public System.Drawing.RectangleF TextBox;
	}

	/// <summary>
	/// The structure of a PSD file (version 1): the document's size and resolution, and its layer
	/// records, bottom layer first. The pixel data is left to ImageMagick.
	/// </summary>
	internal sealed class PsdFile
	{
		/// <summary>
		/// Additional layer information that marks a layer without pixels of its own: group
		/// dividers, fill and adjustment layers.
		/// </summary>
		private static readonly string[] s_aNonPixelKeys = { "lsct", "SoCo", "GdFl", "PtFl", "brit", "levl", "curv", "expA", "vibA", "hue2", "blnc", "blwh", "phfl", "mixr", "clrL", "nvrt", "post", "thrs", "grdm", "selc" };

		/// <summary>
		/// PsdTextJustification by the number that the text engine data stores.
		/// </summary>
		private static readonly PsdTextJustification[] s_aJustifications = { PsdTextJustification.Left, PsdTextJustification.Right, PsdTextJustification.Center, PsdTextJustification.LastLeft, PsdTextJustification.LastRight, PsdTextJustification.LastCenter, PsdTextJustification.All };

		public readonly byte[] Data;
		public float HorizontalResolution = 72f;
		public float VerticalResolution = 72f;
		public readonly List<PsdLayer> Layers = new List<PsdLayer>();
		private int m_intPosition;

		public PsdFile(byte[] data)
		{
			Data = data;
			try
			{
				Read();
			}
			catch (System.Exception e) when (e is IndexOutOfRangeException || e is ArgumentException || e is InvalidCastException || e is FormatException || e is KeyNotFoundException)
			{
				throw new MediaCorruptedException(e);
			}
		}

		public static bool IsPsd(byte[] header)
		{
			return header.Length >= 6 && Encoding.ASCII.GetString(header, 0, 4) == "8BPS" && header[4] == 0 && header[5] == 1;
		}

		private void Read()
		{
			if (!IsPsd(Data))
				throw new MediaUnsupportedException();
			m_intPosition = 14;
			PsdLayer merged = new PsdLayer();
			merged.Height = ReadInt32();
			merged.Width = ReadInt32();
			merged.ImageIndex = 0;
			Layers.Add(merged);
			m_intPosition += 4;
			SkipBlock();

			int length = ReadInt32();
			int end = m_intPosition + length;
			while (m_intPosition + 12 <= end)
			{
				m_intPosition += 4;
				int id = ReadInt16();
				m_intPosition += (Data[m_intPosition] + 2) & ~1;
				int size = ReadInt32();
				int next = m_intPosition + ((size + 1) & ~1);
				// ResolutionInfo: fixed-point pixels per inch.
				if (id == 1005)
				{
					HorizontalResolution = ReadInt32() / 65536f;
					m_intPosition += 4;
					VerticalResolution = ReadInt32() / 65536f;
				}
				m_intPosition = next;
			}
			m_intPosition = end;

			if (ReadInt32() == 0 || ReadInt32() == 0)
				return;
			int count = Math.Abs((int)ReadInt16());
			int images = 1;
			for (int i = 0; i < count; i++)
			{
				PsdLayer layer = ReadLayerRecord();
				if (layer.Width > 0 && layer.Height > 0)
					layer.ImageIndex = images++;
				Layers.Add(layer);
			}
		}

		private PsdLayer ReadLayerRecord()
		{
			PsdLayer layer = new PsdLayer();
			layer.Top = ReadInt32();
			layer.Left = ReadInt32();
			layer.Height = ReadInt32() - layer.Top;
			layer.Width = ReadInt32() - layer.Left;
			int channels = ReadInt16();
			m_intPosition += 6 * channels + 10;
			// Bit 1 of the flags hides the layer.
			layer.Visible = (Data[m_intPosition] & 2) == 0;
			m_intPosition += 2;
			int length = ReadInt32();
			int end = m_intPosition + length;
			SkipBlock();
			SkipBlock();
			layer.Name = Encoding.GetEncoding("iso-8859-1").GetString(Data, m_intPosition + 1, Data[m_intPosition]);
			m_intPosition += (Data[m_intPosition] + 4) & ~3;
			if (layer.Width <= 0 || layer.Height <= 0)
				layer.Type = PsdFrameType.Unknown;

			while (m_intPosition + 12 <= end)
			{
				m_intPosition += 4;
				string key = ReadAscii(4);
				int size = ReadInt32();
				int next = m_intPosition + size;
				if (key == "luni")
					layer.Name = ReadUnicode();
				else if (key == "TySh")
					ReadText(layer);
				else if (Array.IndexOf(s_aNonPixelKeys, key) >= 0)
					layer.Type = PsdFrameType.Unknown;
				m_intPosition = next;
			}
			m_intPosition = end;
			return layer;
		}

		/// <summary>
		/// The type tool data: a transform, then a descriptor with the text, its bounds (from the
		/// transform's origin) and the text engine data, whose first paragraph and style runs give
		/// the settings.
		/// </summary>
		private void ReadText(PsdLayer layer)
		{
			m_intPosition += 2;
			double[] transform = new double[6];
			for (int i = 0; i < 6; i++)
				transform[i] = ReadDouble();
			m_intPosition += 6;
			Dictionary<string, object> text = ReadDescriptor();

			layer.Type = PsdFrameType.Text;
			layer.Text = (string)text["Txt "];
			Dictionary<string, object> bounds = (Dictionary<string, object>)text["bounds"];
			double left = (double)bounds["Left"], top = (double)bounds["Top "];
			layer.TextBox = new System.Drawing.RectangleF((float)(transform[4] + left), (float)(transform[5] + top), (float)((double)bounds["Rght"] - left), (float)((double)bounds["Btom"] - top));

			int position = 0;
			object engine = ReadEngineData((byte[])text["EngineData"], ref position);
			object paragraph = Find(engine, "EngineDict", "ParagraphRun", "RunArray", 0, "ParagraphSheet", "Properties");
			object style = Find(engine, "EngineDict", "StyleRun", "RunArray", 0, "StyleSheet", "StyleSheetData");
			layer.Justification = s_aJustifications[(int)Number(paragraph, "Justification")];
			layer.FirstLineIndent = Number(paragraph, "FirstLineIndent");
			layer.LeftIndent = Number(paragraph, "StartIndent");
			layer.RightIndent = Number(paragraph, "EndIndent");
			layer.SpaceBeforeParagraph = Number(paragraph, "SpaceBefore");
			layer.SpaceAfterParagraph = Number(paragraph, "SpaceAfter");
			// The size in points, scaled by the layer's transform, becomes pixels at the document's
			// resolution.
			string font = (string)Find(engine, "ResourceDict", "FontSet", (int)Number(style, "Font"), "Name");
			int size = (int)Math.Round(Number(style, "FontSize") * transform[3] * VerticalResolution / 72);
			layer.Font = new Drawing.Font(font, size, true.Equals(Find(style, "FauxBold")), true.Equals(Find(style, "FauxItalic")));
			// ARGB from 0 to 1; black when the style names none.
			List<object> argb = Find(style, "FillColor", "Values") as List<object>;
			layer.Color = argb == null ? RgbColor.Black : new RgbColor(System.Drawing.Color.FromArgb(Channel(argb[0]), Channel(argb[1]), Channel(argb[2]), Channel(argb[3])));
		}

		private static int Channel(object value)
		{
			return (int)Math.Round(Convert.ToDouble(value, CultureInfo.InvariantCulture) * 255);
		}

		private static float Number(object dictionary, string key)
		{
			object value = Find(dictionary, key);
			return value == null ? 0f : Convert.ToSingle(value, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// The value down the path of keys (dictionaries) and indices (lists), or null.
		/// </summary>
		private static object Find(object node, params object[] path)
		{
			foreach (object step in path)
			{
				Dictionary<string, object> dictionary = node as Dictionary<string, object>;
				List<object> list = node as List<object>;
				if (dictionary != null && step is string)
					dictionary.TryGetValue((string)step, out node);
				else if (list != null && step is int && (int)step < list.Count)
					node = list[(int)step];
				else
					return null;
			}
			return node;
		}

		/// <summary>
		/// An action descriptor: its items by key; objects become dictionaries, lists lists.
		/// </summary>
		private Dictionary<string, object> ReadDescriptor()
		{
			ReadUnicode();
			ReadKey();
			Dictionary<string, object> items = new Dictionary<string, object>();
			for (int count = ReadInt32(); count > 0; count--)
			{
				string key = ReadKey();
				items[key] = ReadValue();
			}
			return items;
		}

		private object ReadValue()
		{
			switch (ReadAscii(4))
			{
				case "Objc":
				case "GlbO":
					return ReadDescriptor();
				case "VlLs":
					List<object> list = new List<object>();
					for (int count = ReadInt32(); count > 0; count--)
						list.Add(ReadValue());
					return list;
				case "TEXT":
					return ReadUnicode();
				case "enum":
					ReadKey();
					return ReadKey();
				case "type":
				case "GlbC":
					ReadUnicode();
					return ReadKey();
				case "long":
					return ReadInt32();
				case "bool":
					return Data[m_intPosition++] != 0;
				case "UntF":
					m_intPosition += 4;
					return ReadDouble();
				case "doub":
					return ReadDouble();
				case "tdta":
					int length = ReadInt32();
					byte[] data = new byte[length];
					Array.Copy(Data, m_intPosition, data, 0, length);
					m_intPosition += length;
					return data;
				default:
					throw new MediaUnsupportedException();
			}
		}

		/// <summary>
		/// The text engine data: dictionaries (&lt;&lt; /Key value &gt;&gt;), lists ([ ]), strings
		/// (UTF-16 after a byte order mark), names (/Name), numbers and booleans.
		/// </summary>
		private static object ReadEngineData(byte[] data, ref int position)
		{
			switch (SkipSpace(data, ref position))
			{
				case '<':
					Dictionary<string, object> dictionary = new Dictionary<string, object>();
					for (position += 2; SkipSpace(data, ref position) != '>'; )
					{
						string key = (string)ReadEngineData(data, ref position);
						dictionary[key] = ReadEngineData(data, ref position);
					}
					position += 2;
					return dictionary;
				case '[':
					List<object> list = new List<object>();
					for (position++; SkipSpace(data, ref position) != ']'; )
						list.Add(ReadEngineData(data, ref position));
					position++;
					return list;
				case '(':
					MemoryStream bytes = new MemoryStream();
					for (position++; data[position] != ')'; position++)
					{
						if (data[position] == '\\')
							position++;
						bytes.WriteByte(data[position]);
					}
					position++;
					byte[] text = bytes.ToArray();
					if (text.Length >= 2 && text[0] == 0xFE && text[1] == 0xFF)
						return Encoding.BigEndianUnicode.GetString(text, 2, text.Length - 2);
					return Encoding.GetEncoding("iso-8859-1").GetString(text);
				default:
					int start = position;
					for (position++; position < data.Length && data[position] > ' ' && "/[]<>()".IndexOf((char)data[position]) < 0; position++)
					{
					}
					string token = Encoding.ASCII.GetString(data, start, position - start);
					if (token[0] == '/')
						return token.Substring(1);
					if (token == "true" || token == "false")
						return token == "true";
					return double.Parse(token, NumberStyles.Float, CultureInfo.InvariantCulture);
			}
		}

		private static char SkipSpace(byte[] data, ref int position)
		{
			while (data[position] <= ' ')
				position++;
			return (char)data[position];
		}

		private void SkipBlock()
		{
			int length = ReadInt32();
			m_intPosition += length;
		}

		private int ReadInt32()
		{
			m_intPosition += 4;
			return Data[m_intPosition - 4] << 24 | Data[m_intPosition - 3] << 16 | Data[m_intPosition - 2] << 8 | Data[m_intPosition - 1];
		}

		private short ReadInt16()
		{
			m_intPosition += 2;
			return (short)(Data[m_intPosition - 2] << 8 | Data[m_intPosition - 1]);
		}

		private double ReadDouble()
		{
			long high = (uint)ReadInt32();
			return BitConverter.Int64BitsToDouble(high << 32 | (uint)ReadInt32());
		}

		private string ReadAscii(int length)
		{
			m_intPosition += length;
			return Encoding.ASCII.GetString(Data, m_intPosition - length, length);
		}

		/// <summary>
		/// A count of UTF-16 code units, then the units (big-endian), often ending in a zero.
		/// </summary>
		private string ReadUnicode()
		{
			int length = 2 * ReadInt32();
			m_intPosition += length;
			return Encoding.BigEndianUnicode.GetString(Data, m_intPosition - length, length).TrimEnd('\0');
		}

		private string ReadKey()
		{
			int length = ReadInt32();
			return ReadAscii(length == 0 ? 4 : length);
		}
	}
}
