using System.ComponentModel;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// The half of AviReader that 022_DalrivexGraphicsMill/src/Codecs/AviReader.cs leaves out.
	/// </summary>
	[LicenseProvider(typeof(Dalrivex.GraphicsMill.Licensing.AviReaderLicenseProvider))]
	public sealed partial class AviReader
	{
	}
}
