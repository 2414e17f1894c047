using System.Drawing;

namespace Dalrivex.GraphicsMill.Drawing
{
	public enum HorizontalAlignment
	{
		Left,
		Center,
		Right,
	}

	public enum VerticalAlignment
	{
		Top,
		Center,
		Bottom,
	}

	/// <summary>
	/// A font for GdiGraphics.DrawString: its size is in points, drawn at the bitmap's resolution,
	/// and the alignments place the text in the rectangle that it is drawn into.
	/// </summary>
	public partial class Font
	{
		private readonly string m_strName;
		private readonly float m_fltSize;
		private readonly bool m_bBold;
		private readonly bool m_bItalic;
		private HorizontalAlignment m_enuHorizontalAlignment;
		private VerticalAlignment m_enuVerticalAlignment;

		public Font(string name, float size, bool bold, bool italic)
		{
			m_strName = name;
			m_fltSize = size;
			m_bBold = bold;
			m_bItalic = italic;
		}

		public string Name
		{
			get
			{
				return m_strName;
			}
		}

		public float Size
		{
			get
			{
				return m_fltSize;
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

		internal System.Drawing.Font _CreateGdiFont()
		{
			FontStyle style = (m_bBold ? FontStyle.Bold : FontStyle.Regular) | (m_bItalic ? FontStyle.Italic : FontStyle.Regular);
			return new System.Drawing.Font(m_strName, m_fltSize, style, GraphicsUnit.Point);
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
