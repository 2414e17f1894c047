namespace Dalrivex.GraphicsMill.Codecs
{
	public sealed partial class FormatManager
	{
		/// <summary>
		/// Adds the library's own writers to those of GDI+.
		/// </summary>
		static FormatManager()
		{
			s_pWriters.Add(new SwfWriter());
		}
	}
}
