namespace Dalrivex.GraphicsMill.Licensing
{
	/// <summary>
	/// Provides access to licensing information of the Media Processor add-on.
	/// </summary>
	public class MediaProcessorLicenseInformationProvider
	{
		private MediaProcessorLicenseInformationProvider()
		{
		}

		/// <summary>
		/// Looks the licence of the QTReader class up again on every read.
		/// </summary>
		public static LicenseInformation QTReaderLicenseInformation
		{
			get
			{
				QTReaderLicenseProvider provider = new QTReaderLicenseProvider();
				return new LicenseInformation(provider.GetLicense(new System.ComponentModel.LicenseContext(), typeof(Dalrivex.GraphicsMill.Codecs.QTReader), null, false) as LicenseAbstract);
			}
		}
	}

	/// <summary>
	/// The QuickTime and Windows Media readers share the add-on's registry value and .lic file.
	/// </summary>
	internal class QTReaderLicenseProvider : LicenseProviderAbstract
	{
		static QTReaderLicenseProvider()
		{
			InitializeType();
		}

		protected override LicenseAbstract CreateLicense(LicenseKey license)
		{
			return new QTReaderLicense(license.key, license.source);
		}

		protected override string GetRegistryKey()
		{
			return @"Software\Dalrivex\Graphics Mill for .NET\4.0\Media Processor Addon";
		}

		protected override string GetRegistryValueName()
		{
			return "License Key";
		}

		protected override string GetLicensedTypeName()
		{
			return "Dalrivex.GraphicsMill.Codecs.QTReader";
		}

		protected override string GetLicenseFileName()
		{
			return "Dalrivex.GraphicsMill.Codecs.MediaProcessor.lic";
		}
	}
}
