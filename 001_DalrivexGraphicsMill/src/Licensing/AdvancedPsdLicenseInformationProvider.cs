/*
 * Reports license details for the AdvancedPsdReader type. It asks the add-on's license provider
 * for a license under a fresh LicenseContext with exceptions disabled, then wraps the result.
 */
using Dalrivex.GraphicsMill.Codecs;

namespace Dalrivex.GraphicsMill.Licensing
{
    public class AdvancedPsdLicenseInformationProvider
    {
        private AdvancedPsdLicenseInformationProvider()
        {
        }

        public static LicenseInformation AdvancedPsdReaderLicenseInformation
        {
            get
            {
                // The as cast gives null if the provider returns no license or a different type.
                return new LicenseInformation(new AdvancedPsdLicenseProvider().GetLicense(new System.ComponentModel.LicenseContext(), typeof(AdvancedPsdReader), null , false) as LicenseAbstract);
            }
        }
    }
}
