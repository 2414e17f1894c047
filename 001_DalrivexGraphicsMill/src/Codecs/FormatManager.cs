namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The image formats that the library reads and writes, and the file dialog filters for them.
	/// </summary>
	public sealed partial class FormatManager
	{
		private FormatManager()
		{
		}

		/// <summary>
		/// Formats that load through GDI+, as "description|patterns" pairs.
		/// </summary>
		private static readonly string[] s_aLoadFormats = new string[]
		{
			"BMP Files (*.bmp)|*.bmp",
			"JPEG Files (*.jpg, *.jpeg)|*.jpg;*.jpeg;*.jpe",
			"PNG Files (*.png)|*.png",
			"GIF Files (*.gif)|*.gif",
			"TIFF Files (*.tif, *.tiff)|*.tif;*.tiff",
		};

		public static string FilterStringForLoad
		{
			get
			{
				System.Text.StringBuilder all = new System.Text.StringBuilder();
				foreach (string format in s_aLoadFormats)
				{
					if (all.Length > 0)
						all.Append(';');
					all.Append(format.Substring(format.IndexOf('|') + 1));
				}
				return "All Image Files|" + all + "|" + string.Join("|", s_aLoadFormats) + "|All Files (*.*)|*.*";
			}
		}
	}
}
