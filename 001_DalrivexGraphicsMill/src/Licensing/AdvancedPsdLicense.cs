/*
 * License object for the PSD add-on, built on the time-bomb base. It is made either from a key
 * string decoded for product 39 or, when cloning, from an existing internal key handle.
 */
using System;

namespace Dalrivex.GraphicsMill.Licensing
{
    internal class AdvancedPsdLicense : TimeBombLicenseAbstract
    {
        /// <summary>
        /// Public licenses are decoded for product 39.
        /// </summary>
        public AdvancedPsdLicense(string key, LicenseKeySource keySource)
            : base(key, keySource, 39)
        {
        }

        private AdvancedPsdLicense(string key, LicenseKeySource keySource, IntPtr licenseKey)
            : base(key, keySource, licenseKey)
        {
        }

        public override object Clone()
        {
            // Clone reuses the key string, its source and the internal key pointer through the
            // private constructor instead of decoding the key for product 39 again.
            IntPtr licenseKey = base.InternalLicenseKey;
            return new AdvancedPsdLicense(base.LicenseKey, base.LicenseKeySource, licenseKey);
        }
    }
}
