/*
 * Holds a line's colour, width, dash style and alignment, which default to a centred, solid line.
 * Each ToGdiplusPen call turns them into a new System.Drawing.Pen that the caller disposes.
 */
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// How lines are drawn: colour, width and where the width lies on the line.
	/// </summary>
	public class Pen
	{
		private RgbColor m_pColor;
		private float m_fltWidth;
		private PenAlignment m_enuAlignment = PenAlignment.Center;
		private DashStyle m_enuDashStyle = DashStyle.Solid;

		public Pen(RgbColor color, float width)
		{
			m_pColor = color;
			m_fltWidth = width;
		}

		public RgbColor Color
		{
			get
			{
				return m_pColor;
			}
			set
			{
				m_pColor = value;
			}
		}

		public float Width
		{
			get
			{
				return m_fltWidth;
			}
			set
			{
				m_fltWidth = value;
			}
		}

		public DashStyle DashStyle
		{
			get
			{
				return m_enuDashStyle;
			}
			set
			{
				m_enuDashStyle = value;
			}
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
			// Alignment is copied as it is. GdiGraphics.DrawRectangle reads Inset from this pen,
			// shrinks the rectangle by half the width itself and switches the GDI+ pen to Center.
			pen.Alignment = m_enuAlignment;
			pen.DashStyle = m_enuDashStyle;
			return pen;
		}
	}
}
