namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Base of the library's colours.
	/// </summary>
	public abstract partial class Color
	{
		/// <summary>
		/// The colour as System.Drawing shows it.
		/// </summary>
		public abstract System.Drawing.Color ToGdiplusColor();
	}

	/// <summary>
	/// An RGB colour with alpha.
	/// </summary>
	public partial class RgbColor : Color
	{
		private System.Drawing.Color m_pColor;

		public RgbColor(System.Drawing.Color color)
		{
			m_pColor = color;
		}

		public static RgbColor White
		{
			get
			{
				return new RgbColor(System.Drawing.Color.White);
			}
		}

		public static RgbColor Blue
		{
			get
			{
				return new RgbColor(System.Drawing.Color.Blue);
			}
		}

		public override System.Drawing.Color ToGdiplusColor()
		{
			return m_pColor;
		}
	}
}
