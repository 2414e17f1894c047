namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Fills (text, for GdiGraphics.DrawString) with one colour.
	/// </summary>
	public class SolidBrush
	{
		private Color m_pColor;

		public SolidBrush(Color color)
		{
			Color = color;
		}

		public Color Color
		{
			get
			{
				return m_pColor;
			}
			set
			{
				if (value == null)
					throw new System.ArgumentNullException("value");
				m_pColor = value;
			}
		}
	}
}
