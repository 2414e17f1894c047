using System.Drawing;

namespace Dalrivex.GraphicsMill.Drawing
{
	public enum HorizontalAlignment
	{
		Left,
		Center,
		Right,

		/// <summary>
		/// Another name of Right.
		/// </summary>
		Far = Right,
	}

	public enum VerticalAlignment
	{
		Top,
		Center,
		Bottom,
	}

	/// <summary>
	/// The font's name and size, and the alignments that place text in the rectangle that
	/// GdiGraphics.DrawString draws it into.
	/// </summary>
	public partial class Font
	{
		private HorizontalAlignment m_enuHorizontalAlignment;
		private VerticalAlignment m_enuVerticalAlignment;

		public string Name
		{
			get
			{
				return m_strFamily;
			}
		}

		public float Size
		{
			get
			{
				return m_intSize;
			}
		}

		public HorizontalAlignment HorizontalAlignment
		{
			get
			{
				return m_enuHorizontalAlignment;
			}
			set
			{
				m_enuHorizontalAlignment = value;
			}
		}

		public VerticalAlignment VerticalAlignment
		{
			get
			{
				return m_enuVerticalAlignment;
			}
			set
			{
				m_enuVerticalAlignment = value;
			}
		}

		/// <summary>
		/// The bounds of the ink of the text, relative to the point that GdiGraphics.DrawString
		/// draws it at.
		/// </summary>
		public RectangleF GetBlackBox(string text)
		{
			using (System.Drawing.Font gdiFont = ToGdiplusFont())
			using (System.Drawing.Drawing2D.GraphicsPath path = new System.Drawing.Drawing2D.GraphicsPath())
			{
				path.AddString(text, gdiFont.FontFamily, (int)gdiFont.Style, gdiFont.Size, PointF.Empty, StringFormat.GenericTypographic);
				return path.GetBounds();
			}
		}

		internal StringFormat _CreateGdiFormat()
		{
			StringFormat format = new StringFormat();
			format.Alignment = (StringAlignment)m_enuHorizontalAlignment;
			format.LineAlignment = (StringAlignment)m_enuVerticalAlignment;
			return format;
		}
	}
}
