using System;

namespace Dalrivex.GraphicsMill.Licensing
{
	/// <summary>
	/// Provides access to licensing information of the core library.
	/// </summary>
	public class GraphicsMillLicenseInformationProvider
	{
		private GraphicsMillLicenseInformationProvider()
		{
		}

		/// <summary>
		/// Looks the licence of the Bitmap class up again on every read.
		/// </summary>
		public static LicenseInformation BitmapLicenseInformation
		{
			get
			{
				BitmapLicenseProvider provider = new BitmapLicenseProvider();
				return new LicenseInformation(provider.GetLicense(new System.ComponentModel.LicenseContext(), typeof(Dalrivex.GraphicsMill.Bitmap), null, false) as LicenseAbstract);
			}
		}
	}

	internal class BitmapLicenseProvider : LicenseProviderAbstract
	{
		static BitmapLicenseProvider()
		{
			InitializeType();
		}

		protected override LicenseAbstract CreateLicense(LicenseKey license)
		{
			return new BitmapLicense(license.key, license.source);
		}

		protected override string GetRegistryKey()
		{
			return @"Software\Dalrivex\Graphics Mill for .NET\4.0";
		}

		protected override string GetRegistryValueName()
		{
			return "License Key";
		}

		protected override string GetLicensedTypeName()
		{
			return "Dalrivex.GraphicsMill.Bitmap";
		}

		protected override string GetLicenseFileName()
		{
			return "Dalrivex.GraphicsMill.lic";
		}
	}

	internal class BitmapLicense : TimeBombLicenseAbstract
	{
		/// <summary>
		/// The core's product code; the add-ons use 39 to 42.
		/// </summary>
		private const int ProductCode = 1;

		public BitmapLicense(string key, LicenseKeySource keySource) : base(key, keySource, ProductCode)
		{
		}

		private BitmapLicense(string key, LicenseKeySource keySource, IntPtr licenseKey) : base(key, keySource, licenseKey)
		{
		}

		public override object Clone()
		{
			return new BitmapLicense(LicenseKey, LicenseKeySource, InternalLicenseKey);
		}
	}
}
