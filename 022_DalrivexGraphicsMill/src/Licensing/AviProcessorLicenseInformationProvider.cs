namespace Dalrivex.GraphicsMill.Licensing
{
	/// <summary>
	/// Provides instance of LicenseInformation class corresponding
	/// to actual license state of Avi Processor Addon. 
	/// </summary>
	public class AviProcessorLicenseInformationProvider
	{
		/// <summary>
		/// Private so that the class is used only through its static properties.
		/// </summary>
		private AviProcessorLicenseInformationProvider()
		{
		}

		/// <summary>
		/// Gets information about availability of AviReader class.
		/// </summary>
		/// <value>Returns information about the license of the AviReader class.</value>
		/// <seealso cref="LicenseInformation">LicenseInformation</seealso>
		public static LicenseInformation AviReaderLicenseInformation
		{
			// Each read builds a new provider and looks the license up again, so the result
			// reflects the current registry or license file state.
			get
			{
				AviReaderLicenseProvider pLicenseProvider = new AviReaderLicenseProvider();
				return new LicenseInformation(pLicenseProvider.GetLicense(new System.ComponentModel.LicenseContext(), typeof(Dalrivex.GraphicsMill.Codecs.AviReader), null, false) as LicenseAbstract);
			}
		}

		/// <summary>
		/// Gets information about availability of AviWriter class.
		/// </summary>
		/// <value>Returns information about the license of the AviWriter class.</value>
		/// <seealso cref="LicenseInformation">LicenseInformation</seealso>
		public static LicenseInformation AviWriterLicenseInformation
		{
			// Same lookup as for AviReader, keyed on the AviWriter type.
			get
			{
				AviWriterLicenseProvider pLicenseProvider = new AviWriterLicenseProvider();
				return new LicenseInformation(pLicenseProvider.GetLicense(new System.ComponentModel.LicenseContext(), typeof(Dalrivex.GraphicsMill.Codecs.AviWriter), null, false) as LicenseAbstract);
			}
		}
	}
}
