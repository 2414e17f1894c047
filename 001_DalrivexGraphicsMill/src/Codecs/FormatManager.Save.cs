namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed partial class FormatManager
	{
		public static string FilterStringForSave
		{
			get
			{
				return "BMP Files (*.bmp)|*.bmp|GIF Files (*.gif)|*.gif|JPEG Files (*.jpg)|*.jpg|PNG Files (*.png)|*.png|TIFF Files (*.tif)|*.tif";
			}
		}
	}
}
