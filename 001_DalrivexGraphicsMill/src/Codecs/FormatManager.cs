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

		public static string FilterStringForLoad
		{
			get
			{
				string[] formats = LoadFilters;
				System.Text.StringBuilder all = new System.Text.StringBuilder();
				foreach (string format in formats)
				{
					if (all.Length > 0)
						all.Append(';');
					all.Append(format.Substring(format.IndexOf('|') + 1));
				}
				return "All Image Files|" + all + "|" + string.Join("|", formats) + "|All Files (*.*)|*.*";
			}
		}
	}
}
