namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// Fills shapes and text (GdiGraphics).
	/// </summary>
	public abstract partial class Brush
	{
		internal abstract System.Drawing.Brush _GdiBrush
		{
			get;
		}
	}

	/// <summary>
	/// A brush of one colour.
	/// </summary>
	public partial class SolidBrush : Brush
	{
		private readonly System.Drawing.SolidBrush m_pBrush;

		public SolidBrush(Color color)
		{
			m_pBrush = new System.Drawing.SolidBrush(color.ToGdiplusColor());
		}

		internal override System.Drawing.Brush _GdiBrush
		{
			get
			{
				return m_pBrush;
			}
		}
	}
}
