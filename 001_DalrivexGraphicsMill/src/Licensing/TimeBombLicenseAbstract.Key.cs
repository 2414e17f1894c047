using System;
using ImagingFramework;

namespace Dalrivex.GraphicsMill.Licensing
{
	internal abstract partial class TimeBombLicenseAbstract
	{
		private LicenseKeySource m_enuKeySource;

		/// <summary>
		/// Decodes the key (null when none was found) for the product.
		/// </summary>
		protected unsafe TimeBombLicenseAbstract(string key, LicenseKeySource keySource, int productCode)
			: this(key, keySource, NativeMethods.decodeKey(key, productCode))
		{
		}

		private unsafe TimeBombLicenseAbstract(string key, LicenseKeySource keySource, LicenceKey* decodedKey)
			: base(key ?? string.Empty, decodedKey)
		{
			m_enuKeySource = keySource;
			NativeMethods.destroy(decodedKey);
			NativeMethods.operatorDelete(decodedKey);
		}

		/// <summary>
		/// Copies an already decoded key (a clone's).
		/// </summary>
		protected unsafe TimeBombLicenseAbstract(string key, LicenseKeySource keySource, IntPtr licenseKey)
			: base(key ?? string.Empty, (LicenceKey*)licenseKey)
		{
			m_enuKeySource = keySource;
		}

		protected unsafe IntPtr InternalLicenseKey
		{
			get
			{
				return (IntPtr)m_pInternalKey;
			}
		}

		public LicenseKeySource LicenseKeySource
		{
			get
			{
				return m_enuKeySource;
			}
		}
	}
}
