namespace Dalrivex.GraphicsMill
{
	public partial class RgbColor
	{
		/// <summary>
		/// The colour of a System.Drawing colour (010 takes the font dialog's colour so).
		/// </summary>
		public static explicit operator RgbColor(System.Drawing.Color color)
		{
			return new RgbColor(color);
		}
	}
}
