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

		internal StringFormat _CreateGdiFormat()
		{
			StringFormat format = new StringFormat();
			format.Alignment = (StringAlignment)m_enuHorizontalAlignment;
			format.LineAlignment = (StringAlignment)m_enuVerticalAlignment;
			return format;
		}
	}
}
