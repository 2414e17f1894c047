using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// How lines are drawn: colour, width and where the width lies on the line.
	/// </summary>
	public class Pen
	{
		private readonly RgbColor m_pColor;
		private readonly float m_fltWidth;
		private PenAlignment m_enuAlignment = PenAlignment.Center;

		public Pen(RgbColor color, float width)
		{
			m_pColor = color;
			m_fltWidth = width;
		}

		public PenAlignment Alignment
		{
			get
			{
				return m_enuAlignment;
			}
			set
			{
				m_enuAlignment = value;
			}
		}

		internal System.Drawing.Pen ToGdiplusPen()
		{
			System.Drawing.Pen pen = new System.Drawing.Pen(m_pColor.ToGdiplusColor(), m_fltWidth);
			pen.Alignment = m_enuAlignment;
			return pen;
		}
	}
}
