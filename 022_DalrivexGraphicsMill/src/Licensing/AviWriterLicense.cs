/*
 * License for the AviWriter codec, built on the time-bomb base from a key string and the source it
 * came from.
 */
namespace Dalrivex.GraphicsMill.Licensing
{
	internal unsafe class AviWriterLicense : TimeBombLicenseAbstract
	{
		public AviWriterLicense(string key, LicenseKeySource keySource)
			: base(key, keySource, 41)
		{
		}

		private AviWriterLicense(string key, LicenseKeySource keySource, System.IntPtr licenseKey)
			: base(key, keySource, licenseKey)
		{
		}

		/// <summary>
		/// Hands this license's internal key pointer, key text and key source to the private
		/// constructor instead of the public one.
		/// </summary>
		public override object Clone()
		{
			System.IntPtr pLicenseKey = this.InternalLicenseKey;
			return new AviWriterLicense(this.LicenseKey, this.LicenseKeySource, pLicenseKey);
		}
	}
}
