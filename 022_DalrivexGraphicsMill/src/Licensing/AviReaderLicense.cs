/*
 * License for the AviReader codec, built on the time-bomb base from a key string and the source it
 * came from.
 */
using System;

namespace Dalrivex.GraphicsMill.Licensing
{
	internal unsafe class AviReaderLicense : TimeBombLicenseAbstract
	{
		public AviReaderLicense(string key, LicenseKeySource keySource)
			: base(key, keySource, 41)
		{
		}

		private AviReaderLicense(string key, LicenseKeySource keySource, IntPtr licenseKey)
			: base(key, keySource, licenseKey)
		{
		}

		/// <summary>
		/// Hands this license's internal key pointer, key text and key source to the private
		/// constructor instead of the public one.
		/// </summary>
		public override object Clone()
		{
			IntPtr pLicenseKey = this.InternalLicenseKey;
			return new AviReaderLicense(this.LicenseKey, this.LicenseKeySource, pLicenseKey);
		}
	}
}
