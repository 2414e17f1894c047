namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// What a reader or writer tells of its format: name, description, file filter ("*.jpg;*.jpeg"),
	/// MIME type, default extension and media format code.
	/// </summary>
	internal sealed class CodecInfo
	{
		public long MediaFormat;
		public string Name;
		public string Description;
		public string FilterString;
		public string MimeType;
		public string DefaultExtension;

		public CodecInfo()
		{
		}

		public CodecInfo(long mediaFormat, string name, string description, string filterString)
		{
			MediaFormat = mediaFormat;
			Name = name;
			Description = description;
			FilterString = filterString;
		}

		/// <summary>
		/// Whether the file name ends in one of the filter's extensions (case aside).
		/// </summary>
		public bool Matches(string fileName)
		{
			string extension = System.IO.Path.GetExtension(fileName);
			foreach (string pattern in FilterString.Split(';'))
				if (extension.Length > 0 && string.Equals(pattern.TrimStart('*'), extension, System.StringComparison.OrdinalIgnoreCase))
					return true;
			return false;
		}

		/// <summary>
		/// A file dialog filter entry: "description (*.a, *.b)|*.a;*.b".
		/// </summary>
		public string DialogFilter
		{
			get
			{
				return Description + " (" + FilterString.Replace(";", ", ") + ")|" + FilterString;
			}
		}
	}
}
