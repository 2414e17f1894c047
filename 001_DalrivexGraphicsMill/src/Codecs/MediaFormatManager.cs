namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Picks the Media Processor reader for a file.
	/// </summary>
	public sealed class MediaFormatManager
	{
		private MediaFormatManager()
		{
		}

		/// <summary>
		/// The file opened by the first reader that takes its format: QuickTime movies by QTReader,
		/// Windows Media and MP3 by WMReader, anything else that ffmpeg plays by DSReader.
		/// </summary>
		public static FormatReader CreateFormatReader(string fileName)
		{
			foreach (MediaProcessorReader reader in new MediaProcessorReader[] { new QTReader(), new WMReader(), new DSReader() })
			{
				try
				{
					reader.Open(fileName);
					return reader;
				}
				catch (MediaUnsupportedException)
				{
				}
			}
			throw new MediaUnsupportedException();
		}
	}
}
