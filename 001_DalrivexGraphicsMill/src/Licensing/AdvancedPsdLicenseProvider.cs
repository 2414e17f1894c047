/*
 * Supplies the PSD add-on's lookup settings to the shared provider base: a registry key and value
 * name, the licensed type name and the license file name. Each key the base finds is wrapped in an
 * AdvancedPsdLicense.
 */
namespace Dalrivex.GraphicsMill.Licensing
{
    internal class AdvancedPsdLicenseProvider : LicenseProviderAbstract
    {
        static AdvancedPsdLicenseProvider()
        {
            // InitializeType runs once for this type, in the static constructor, before any
            // instance is used.
            InitializeType();
        }

        protected override LicenseAbstract CreateLicense(LicenseKey license)
        {
            return new AdvancedPsdLicense(license.key, license.source);
        }

        protected override string GetRegistryKey()
        {
            return "Software\\Dalrivex\\Graphics Mill for .NET\\4.0\\Advanced Psd Addon";
        }

        protected override string GetRegistryValueName()
        {
            return "License Key";
        }

        protected override string GetLicensedTypeName()
        {
            // The name is given as a string and matches the AdvancedPsdReader type that the
            // information provider passes in.
            return "Dalrivex.GraphicsMill.Codecs.AdvancedPsdReader";
        }

        protected override string GetLicenseFileName()
        {
            return "Dalrivex.GraphicsMill.Codecs.AdvancedPsd.lic";
        }

    }
}
