/*
 * Supplies licensing for the red-eye removal transform. The public property builds a new
 * AutoRedEyeLicenseProvider on each read, asks it for the license of the RedEyeRemoval type and
 * wraps the result in LicenseInformation. The provider subclass answers the base class's
 * questions: the registry key, the value name, the licensed type name and the license file name.
 * It also turns a found key into an AutoRedEyeLicense.
 */
using System;
using System.ComponentModel;

namespace Dalrivex.GraphicsMill.Licensing
{
	/// <summary>
	/// Provides access to licensing information of the red-eye removal transform.
	/// </summary>
	public class RedEyeRemovalLicenseInformationProvider          
	{
		/// <summary> 
		/// Private constructor. 
		/// </summary>
		private RedEyeRemovalLicenseInformationProvider()
		{
		}

		public static LicenseInformation RedEyeRemovalLicenseInformation
		{
			get
			{            
				AutoRedEyeLicenseProvider provider = new AutoRedEyeLicenseProvider();
				// The as cast yields null if the provider returns a license of another type, and
				// that null is what LicenseInformation receives.
				LicenseAbstract license = 
					provider.GetLicense(new LicenseContext(), 
					typeof(Dalrivex.GraphicsMill.Transforms.RedEyeRemoval), null, false) as LicenseAbstract;

				return new LicenseInformation(license);
			}
		}
	}
	
	internal class AutoRedEyeLicenseProvider : LicenseProviderAbstract
	{
		public AutoRedEyeLicenseProvider() : base()
		{
		}

		protected override LicenseAbstract CreateLicense(LicenseKey license)
		{
			return new AutoRedEyeLicense(license.key, license.source);
		}

		protected override string GetRegistryKey()
		{
			return @"Software\Dalrivex\Graphics Mill for .NET\4.0\Red Eye Removal Addon";
		}
		
		protected override string GetRegistryValueName()
		{
			return "License Key";
		}
		
		protected override string GetLicensedTypeName() 
		{
			return "Dalrivex.GraphicsMill.Transforms.RedEyeRemoval";
		}
		
		protected override string GetLicenseFileName()
		{
			return "Dalrivex.GraphicsMill.Transforms.RedEyeRemoval.lic";
		}

		static AutoRedEyeLicenseProvider()
		{
			InitializeType();
		}
	}

	internal class AutoRedEyeLicense : TimeBombLicenseAbstract
	{  
		public AutoRedEyeLicense(string key, LicenseKeySource keySource) : base(key, keySource, 40)
		{
		}
		
		private AutoRedEyeLicense(string key, LicenseKeySource keySource, IntPtr licenseKey) 
				: base(key, keySource, licenseKey)
		{
		}

		public override object Clone() 
		{
			// The clone reuses the same key string, key source and internal key handle through the
			// private constructor.
			IntPtr hMem = InternalLicenseKey;
			return new AutoRedEyeLicense(LicenseKey, LicenseKeySource, hMem);
		}
	}
}
