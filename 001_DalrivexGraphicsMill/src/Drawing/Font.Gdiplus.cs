using System;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// A font by family and size alone, and to and from System.Drawing fonts (010's font dialogs):
	/// sizes in points there are pixels at 96 dpi here.
	/// </summary>
	public partial class Font
	{
		public Font(string family, int size) : this(family, size, false, false)
		{
		}

		public Font(System.Drawing.Font font) : this(font.FontFamily.Name, (int)Math.Round(font.SizeInPoints * 96f / 72f), font.Bold, font.Italic)
		{
			m_blnUnderline = font.Underline;
		}

		public static explicit operator System.Drawing.Font(Font font)
		{
			return font.ToGdiplusFont();
		}
	}
}
