/*
 * Defines a license type that hands its key and key source to TimeBombLicenseAbstract, and whose
 * Clone builds a new instance carrying the same InternalLicenseKey handle.
 */
using System;

namespace Dalrivex.GraphicsMill.Licensing {
    internal class QTReaderLicense : TimeBombLicenseAbstract {
        public QTReaderLicense(string key, LicenseKeySource keySource)
            : base(key, keySource, 42) {
        }

        /// <summary>
        /// Reached only from Clone, so a copy reuses the existing handle.
        /// </summary>
        private QTReaderLicense(string key, LicenseKeySource keySource, IntPtr licenseKey)
            : base(key, keySource, licenseKey) {
        }

        public override object Clone() {
            IntPtr hL = this.InternalLicenseKey;
            return new QTReaderLicense(this.LicenseKey, this.LicenseKeySource, hL);
        }
    }
}
