using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace CSharpTests
{
	/// <summary>
	/// A layer of a test PSD file: one colour (with alpha) over its bounds, and its additional
	/// layer information blocks (PsdTestFile.Block).
	/// </summary>
	public sealed class PsdTestLayer
	{
		public string Name;
		public Rectangle Bounds;
		public Color Color;
		public bool Hidden;
		public byte[] Extra = new byte[0];

		public PsdTestLayer(string name, Rectangle bounds, Color color)
		{
			Name = name;
			Bounds = bounds;
			Color = color;
		}
	}

	/// <summary>
	/// Writes small layered PSD files (RGB, 8 bits, raw channel data, 72 DPI) as the file format
	/// lays them out, text layers' type tool data ('TySh') included.
	/// </summary>
	public static class PsdTestFile
	{
		private static readonly Encoding s_pLatin1 = Encoding.GetEncoding("iso-8859-1");

		/// <summary>
		/// The file of the viewer's tests, 80 x 60: a red background, a hidden green square, a
		/// blue text layer "Hello" (centred, 24 pt, box at 20, 30, 40 x 12) and a group's end.
		/// </summary>
		public static string Sample()
		{
			PsdTestLayer square = new PsdTestLayer("Square", new Rectangle(5, 5, 10, 10), Color.Lime);
			square.Hidden = true;
			PsdTestLayer title = new PsdTestLayer("Title", new Rectangle(20, 30, 40, 12), Color.Blue);
			title.Extra = TextBlock("Hello", "DejaVuSans", 24, 1, 2, Color.Blue, new RectangleF(20, 30, 40, 12));
			PsdTestLayer group = new PsdTestLayer("</Layer group>", Rectangle.Empty, Color.Empty);
			group.Extra = Block("lsct", new byte[] { 0, 0, 0, 3 });
			return Write(80, 60, new PsdTestLayer("Background", new Rectangle(0, 0, 80, 60), Color.Red), square, title, group);
		}

		/// <summary>
		/// The layers, bottom first; the merged image is the visible layers' colours.
		/// </summary>
		public static string Write(int width, int height, params PsdTestLayer[] layers)
		{
			return Write(width, height, false, layers);
		}

		/// <summary>
		/// With cmyk, a CMYK file whose colours are the inks 255 - R, 255 - G, 255 - B and no
		/// black (PSD keeps 255 - ink: the bytes R, G, B, 255).
		/// </summary>
		public static string Write(int width, int height, bool cmyk, params PsdTestLayer[] layers)
		{
			int channelCount = cmyk ? 4 : 3;
			MemoryStream info = new MemoryStream();
			MemoryStream channels = new MemoryStream();
			Int16(info, layers.Length);
			foreach (PsdTestLayer layer in layers)
			{
				Rectangle r = layer.Bounds;
				foreach (int value in new int[] { r.Top, r.Left, r.Bottom, r.Right })
					Int32(info, value);
				Int16(info, channelCount + 1);
				for (int id = -1; id < channelCount; id++)
				{
					Int16(info, id);
					Int32(info, 2 + r.Width * r.Height);
				}
				Bytes(info, s_pLatin1.GetBytes("8BIMnorm"));
				Bytes(info, new byte[] { 255, 0, (byte)(layer.Hidden ? 2 : 0), 0 });
				byte[] name = new byte[(layer.Name.Length + 4) & ~3];
				name[0] = (byte)layer.Name.Length;
				s_pLatin1.GetBytes(layer.Name, 0, layer.Name.Length, name, 1);
				Int32(info, 8 + name.Length + layer.Extra.Length);
				Int32(info, 0);
				Int32(info, 0);
				Bytes(info, name);
				Bytes(info, layer.Extra);
				foreach (byte value in new byte[] { layer.Color.A, layer.Color.R, layer.Color.G, layer.Color.B, 255 }.Take(channelCount + 1))
				{
					Int16(channels, 0);
					for (int i = 0; i < r.Width * r.Height; i++)
						channels.WriteByte(value);
				}
			}
			Bytes(info, channels.ToArray());
			if (info.Length % 2 != 0)
				info.WriteByte(0);

			MemoryStream file = new MemoryStream();
			Bytes(file, s_pLatin1.GetBytes("8BPS"));
			Int16(file, 1);
			Bytes(file, new byte[6]);
			Int16(file, channelCount);
			Int32(file, height);
			Int32(file, width);
			Int16(file, 8);
			Int16(file, cmyk ? 4 : 3);
			Int32(file, 0);
			// Image resources: ResolutionInfo, 72 DPI.
			Int32(file, 28);
			Bytes(file, s_pLatin1.GetBytes("8BIM"));
			Int16(file, 1005);
			Int16(file, 0);
			Int32(file, 16);
			for (int i = 0; i < 2; i++)
			{
				Int32(file, 72 << 16);
				Int32(file, 0x00010001);
			}
			Int32(file, (int)info.Length + 8);
			Int32(file, (int)info.Length);
			Bytes(file, info.ToArray());
			Int32(file, 0);
			Int16(file, 0);
			for (int channel = 0; channel < channelCount; channel++)
				for (int y = 0; y < height; y++)
					for (int x = 0; x < width; x++)
					{
						Color color = Color.White;
						foreach (PsdTestLayer layer in layers)
							if (!layer.Hidden && layer.Bounds.Contains(x, y))
								color = layer.Color;
						file.WriteByte(channel == 0 ? color.R : channel == 1 ? color.G : channel == 2 ? color.B : (byte)255);
					}

			string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".psd");
			File.WriteAllBytes(path, file.ToArray());
			return path;
		}

		/// <summary>
		/// An additional layer information block.
		/// </summary>
		public static byte[] Block(string key, byte[] data)
		{
			MemoryStream block = new MemoryStream();
			Bytes(block, s_pLatin1.GetBytes("8BIM" + key));
			Int32(block, data.Length);
			Bytes(block, data);
			return block.ToArray();
		}

		/// <summary>
		/// A layer's Unicode name ('luni').
		/// </summary>
		public static byte[] UnicodeName(string name)
		{
			MemoryStream data = new MemoryStream();
			Unicode(data, name);
			return Block("luni", data.ToArray());
		}

		/// <summary>
		/// Type tool data: point text whose origin is the box's bottom left corner, scaled by the
		/// transform; the engine data holds the font (FontSet entry 1), size, colour, justification
		/// (the engine's number) and indents 4, 1.5, 2 and spacing 3, .5.
		/// </summary>
		public static byte[] TextBlock(string text, string font, double size, double scale, int justification, Color color, RectangleF box)
		{
			MemoryStream data = new MemoryStream();
			Int16(data, 1);
			foreach (double value in new double[] { scale, 0, 0, scale, box.X, box.Bottom })
				Double(data, value);
			Int16(data, 50);
			Int32(data, 16);
			Unicode(data, "");
			Key(data, "TxLr");
			Int32(data, 3);
			Key(data, "Txt ");
			Bytes(data, s_pLatin1.GetBytes("TEXT"));
			Unicode(data, text);
			Key(data, "bounds");
			Bytes(data, s_pLatin1.GetBytes("Objc"));
			Unicode(data, "");
			Key(data, "bounds");
			Int32(data, 4);
			string[] keys = { "Left", "Top ", "Rght", "Btom" };
			double[] bounds = { 0, -box.Height, box.Width, 0 };
			for (int i = 0; i < 4; i++)
			{
				Key(data, keys[i]);
				Bytes(data, s_pLatin1.GetBytes("UntF#Pnt"));
				Double(data, bounds[i]);
			}
			string engine = string.Format(CultureInfo.InvariantCulture,
				"\n\n<<\n\t/EngineDict\n\t<<\n\t\t/Editor\n\t\t<<\n\t\t\t/Text {0}\n\t\t>>\n\t\t/ParagraphRun\n\t\t<<\n\t\t\t/RunArray [\n\t\t\t<<\n\t\t\t\t/ParagraphSheet\n\t\t\t\t<<\n\t\t\t\t\t/DefaultStyleSheet 0\n\t\t\t\t\t/Properties\n\t\t\t\t\t<<\n" +
				"\t\t\t\t\t\t/Justification {1}\n\t\t\t\t\t\t/FirstLineIndent 4.0\n\t\t\t\t\t\t/StartIndent 1.5\n\t\t\t\t\t\t/EndIndent 2.0\n\t\t\t\t\t\t/SpaceBefore 3.0\n\t\t\t\t\t\t/SpaceAfter .5\n\t\t\t\t\t\t/AutoHyphenate true\n\t\t\t\t\t>>\n\t\t\t\t>>\n\t\t\t>>\n\t\t\t]\n\t\t\t/RunLengthArray [ {2} ]\n\t\t>>\n" +
				"\t\t/StyleRun\n\t\t<<\n\t\t\t/RunArray [\n\t\t\t<<\n\t\t\t\t/StyleSheet\n\t\t\t\t<<\n\t\t\t\t\t/StyleSheetData\n\t\t\t\t\t<<\n\t\t\t\t\t\t/Font 1\n\t\t\t\t\t\t/FontSize {3}\n\t\t\t\t\t\t/FauxBold false\n" +
				"\t\t\t\t\t\t/FillColor\n\t\t\t\t\t\t<<\n\t\t\t\t\t\t\t/Type 1\n\t\t\t\t\t\t\t/Values [ {4} {5} {6} {7} ]\n\t\t\t\t\t\t>>\n\t\t\t\t\t>>\n\t\t\t\t>>\n\t\t\t>>\n\t\t\t]\n\t\t>>\n\t>>\n" +
				"\t/ResourceDict\n\t<<\n\t\t/FontSet [\n\t\t<<\n\t\t\t/Name {8}\n\t\t\t/Script 0\n\t\t>>\n\t\t<<\n\t\t\t/Name {9}\n\t\t\t/Script 0\n\t\t>>\n\t\t]\n\t>>\n>>",
				EngineString(text + "\r"), justification, text.Length + 1, size, color.A / 255.0, color.R / 255.0, color.G / 255.0, color.B / 255.0, EngineString("AdobeInvisFont"), EngineString(font));
			Key(data, "EngineData");
			Bytes(data, s_pLatin1.GetBytes("tdta"));
			Int32(data, engine.Length);
			Bytes(data, s_pLatin1.GetBytes(engine));
			Int16(data, 1);
			Int32(data, 16);
			Unicode(data, "");
			Key(data, "warp");
			Int32(data, 0);
			Bytes(data, new byte[16]);
			return Block("TySh", data.ToArray());
		}

		/// <summary>
		/// A string of the text engine data: UTF-16 after a byte order mark, in parentheses, with
		/// the bytes ( ) \ escaped.
		/// </summary>
		private static string EngineString(string text)
		{
			StringBuilder result = new StringBuilder("(\u00FE\u00FF");
			foreach (byte value in Encoding.BigEndianUnicode.GetBytes(text))
			{
				if (value == '(' || value == ')' || value == '\\')
					result.Append('\\');
				result.Append((char)value);
			}
			return result.Append(')').ToString();
		}

		private static void Key(Stream stream, string key)
		{
			Int32(stream, key.Length == 4 ? 0 : key.Length);
			Bytes(stream, s_pLatin1.GetBytes(key));
		}

		private static void Unicode(Stream stream, string text)
		{
			Int32(stream, text.Length + 1);
			Bytes(stream, Encoding.BigEndianUnicode.GetBytes(text + "\0"));
		}

		private static void Double(Stream stream, double value)
		{
			long bits = BitConverter.DoubleToInt64Bits(value);
			Int32(stream, (int)(bits >> 32));
			Int32(stream, (int)bits);
		}

		private static void Int32(Stream stream, int value)
		{
			Bytes(stream, new byte[] { (byte)(value >> 24), (byte)(value >> 16), (byte)(value >> 8), (byte)value });
		}

		private static void Int16(Stream stream, int value)
		{
			Bytes(stream, new byte[] { (byte)(value >> 8), (byte)value });
		}

		private static void Bytes(Stream stream, byte[] data)
		{
			stream.Write(data, 0, data.Length);
		}
	}
}
