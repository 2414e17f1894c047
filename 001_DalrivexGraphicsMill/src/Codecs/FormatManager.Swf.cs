namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed partial class FormatManager
	{
		/// <summary>
		/// Adds the library's own readers and writers to those of GDI+.
		/// </summary>
		static FormatManager()
		{
			s_pWriters.Add(new SwfWriter());
			s_pWriters.Add(new JpegWriter());
			s_pWriters.Add(new TiffWriter());
			s_pReaders.Add(new JpegReader());
			s_pReaders.Add(new TiffReader());
			s_pReaders.Add(new PsdReader());
		}
	}
}
