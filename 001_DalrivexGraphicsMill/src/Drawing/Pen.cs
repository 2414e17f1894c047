namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// The colour and width of the lines that GdiGraphics draws.
	/// </summary>
	public class Pen
	{
		private readonly Color m_pColor;
		private readonly float m_fltWidth;

		public Pen(Color color, float width)
		{
			m_pColor = color;
			m_fltWidth = width;
		}

		internal System.Drawing.Pen ToGdiplusPen()
		{
			return new System.Drawing.Pen(m_pColor.ToGdiplusColor(), m_fltWidth);
		}
	}
}
