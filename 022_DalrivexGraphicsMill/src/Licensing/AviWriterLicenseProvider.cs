/*
 * Supplies the AviWriter details to the shared license provider; the registry key, value name and
 * license file name match AviReaderLicenseProvider, so both codecs look for their key in the same
 * places.
 */
namespace Dalrivex.GraphicsMill.Licensing
{
	internal class AviWriterLicenseProvider : LicenseProviderAbstract
	{
		/// <summary>
		/// As a static constructor, this runs InitializeType once, before this provider type is
		/// first used.
		/// </summary>
		static AviWriterLicenseProvider()
		{
			InitializeType();
		}

		protected override LicenseAbstract CreateLicense(LicenseKey license)
		{
			return new AviWriterLicense(license.key, license.source);
		}

		protected override string GetRegistryKey()
		{
			return @"Software\Dalrivex\Graphics Mill for .NET\4.0\Avi Processor Addon";
		}

		protected override string GetRegistryValueName()
		{
			return "License Key";
		}

		protected override string GetLicensedTypeName()
		{
			// This type name and the AviWriterLicense built in CreateLicense are what set this
			// provider apart from the reader's.
			return "Dalrivex.GraphicsMill.Codecs.AviWriter";
		}

		protected override string GetLicenseFileName()
		{
			return "Dalrivex.GraphicsMill.Codecs.AviProcessor.lic";
		}
	}
}
