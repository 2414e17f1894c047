namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads Windows Media files (ASF, WMV, WMA) and MP3 (Media Processor add-on).
	/// </summary>
	public sealed class WMReader : MediaProcessorReader
	{
		public WMReader() : base(new string[] { "asf", "mp3" })
		{
		}

		public WMReader(string fileName) : this()
		{
			Open(fileName);
		}

		public override object Clone()
		{
			return new WMReader();
		}
	}
}
