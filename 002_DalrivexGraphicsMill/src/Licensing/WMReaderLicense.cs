/*
 * Defines a license type that gives its key and key source to TimeBombLicenseAbstract; Clone
 * creates another instance that reuses the current InternalLicenseKey handle.
 */
using System;

namespace Dalrivex.GraphicsMill.Licensing
{
    internal class WMReaderLicense : TimeBombLicenseAbstract
    {
        public WMReaderLicense(string key, LicenseKeySource keySource)
            : base(key, keySource, 42)
        {
        }

        /// <summary>
        /// Private, so only Clone can build an instance from an existing handle.
        /// </summary>
        private WMReaderLicense(string key, LicenseKeySource keySource, IntPtr licenseKey)
            : base(key, keySource, licenseKey)
        {
        }

        public override object Clone()
        {
            IntPtr hL = this.InternalLicenseKey;
            return new WMReaderLicense(this.LicenseKey, this.LicenseKeySource, hL);
        }
    }
}
