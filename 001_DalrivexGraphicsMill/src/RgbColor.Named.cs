/*
 * Named colours, built as a new RgbColor from the System.Drawing colour on every get.
 */
namespace Dalrivex.GraphicsMill
{
	public partial class RgbColor
	{
		public static RgbColor Transparent
		{
			get
			{
				return new RgbColor(System.Drawing.Color.Transparent);
			}
		}

		public static RgbColor Black
		{
			get
			{
				return new RgbColor(System.Drawing.Color.Black);
			}
		}
	}
}
