using System.ComponentModel;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviWriter that 022_DalrivexGraphicsMill/src/Codecs/AviWriter.cs leaves out.
	/// </summary>
	[LicenseProvider(typeof(Dalrivex.GraphicsMill.Licensing.AviWriterLicenseProvider))]
	public sealed partial class AviWriter
	{
	}
}
