namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Draws lines and outlines (GdiGraphics), through a GDI+ pen.
	/// </summary>
	public partial class Pen
	{
		internal readonly System.Drawing.Pen _GdiPen;
		private System.Drawing.Drawing2D.PenAlignment m_enuAlignment;

		public Pen(Color color, float width)
		{
			_GdiPen = new System.Drawing.Pen(color.ToGdiplusColor(), width);
		}

		/// <summary>
		/// Where the outline lies: centred on the shape's edge, or inside it (Inset).
		/// </summary>
		public System.Drawing.Drawing2D.PenAlignment Alignment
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
	}
}
