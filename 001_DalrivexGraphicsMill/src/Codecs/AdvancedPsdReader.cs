using System.ComponentModel;

namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// Reads the layers of PSD files (Advanced PSD add-on). Its licence is looked up by
	/// AdvancedPsdLicenseProvider.
	/// </summary>
	[LicenseProvider(typeof(Dalrivex.GraphicsMill.Licensing.AdvancedPsdLicenseProvider))]
	public sealed partial class AdvancedPsdReader
	{
	}
}
