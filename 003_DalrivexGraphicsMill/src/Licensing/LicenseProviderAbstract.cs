/*
 * Supplies licenses for each concrete provider type, caching them in a static table keyed by the
 * provider type's name and guarded by a static mutex. GetLicense resolves a key through GetKey,
 * creates and caches a license on the first request, records the key in the context, and returns a
 * clone of the cached license. GetKey looks for the context's saved key at runtime, then in the
 * registry, then in license files beside the assembly, at the path root and in a web application's
 * bin folder. InitializeType must run before LoadLicense or SaveLicense, because both use the
 * mutex and table it creates.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections;
using System.IO;
using System.Web;
using System.Threading;

namespace Dalrivex.GraphicsMill.Licensing
{
	internal abstract partial class LicenseProviderAbstract : LicenseProvider
	{
		protected static Hashtable s_pLicenses;
		protected static Mutex s_pSyncObject;

		protected abstract LicenseAbstract CreateLicense(LicenseKey license);
		protected abstract string GetRegistryKey();
		protected abstract string GetRegistryValueName();
		protected abstract string GetLicensedTypeName();
		protected abstract string GetLicenseFileName();

		/// <summary>
		/// Creates the mutex and table only when they are absent, so repeated calls keep the
		/// licenses already cached.
		/// </summary>
		protected static void InitializeType()
		{
			if (s_pSyncObject == null)
				s_pSyncObject = new Mutex();

			if (s_pLicenses == null)
				s_pLicenses = new Hashtable();
		}

		protected static LicenseAbstract LoadLicense(Type licenseType)
		{
			LicenseAbstract pLicense = null;

			if (licenseType == null)
				throw new ArgumentNullException("licenseType");

			s_pSyncObject.WaitOne();

			try 
			{
				// Yields null when no license is cached under that type name.
				pLicense = (LicenseAbstract) s_pLicenses[licenseType.ToString()];
			}
			finally 
			{
				s_pSyncObject.ReleaseMutex();
			}

			return pLicense;
		}

		protected static void SaveLicense(Type licenseType, LicenseAbstract license)
		{
			if (licenseType == null)
				throw new ArgumentNullException("licenseType");

			if (license == null)
				throw new ArgumentNullException("license");

			s_pSyncObject.WaitOne();

			try 
			{
				// Replaces any license already stored under the same name.
				s_pLicenses[licenseType.ToString()] = license;
			}
			finally 
			{
                s_pSyncObject.ReleaseMutex();
			}
		}

		public override System.ComponentModel.License GetLicense(LicenseContext context, Type type, Object instance, bool allowExceptions)
		{
			string key;

			if (context == null)
				throw new ArgumentNullException("context");
			if (type == null)
				throw new ArgumentNullException("type");
		
			key = GetKey(context, type);		
		
			// The cache is keyed by this provider's type, not the requested component type, so
			// every component this provider serves shares one license.
			if (LoadLicense(this.GetType()) == null)
				SaveLicense(this.GetType(), CreateLicense(new LicenseKey(key, LicenseKeySource.Default)));
		
			if (key != null)
				context.SetSavedLicenseKey(type, key);
		
			// Callers receive a clone rather than the cached instance itself.
			return (License) LoadLicense(this.GetType()).Clone();
		}

		protected virtual string GetKey(LicenseContext context, Type type)
		{
			string key = null;

            if (context != null)
            {                
				if (context.UsageMode == LicenseUsageMode.Runtime)
					key = context.GetSavedLicenseKey(type, null);

				if (key == null)
				{
					key = ReadKeyFromRegistry();
                     
					if (key == null)
					{						
						string dir = null;
						HttpContext pHttpContext;

						// The file search applies only to the licensed type. Any other type with
						// no saved or registry key gets a LicenseException.
						if (type.FullName.CompareTo(GetLicensedTypeName()) != 0)
							throw new LicenseException(type);

						// we have the type of the target object, so we can retrieve
						// it's module. From the module's filename, we can retrieve the 
						// module's directory which will be the 'bin' directory in
						// the case of an ASP.NET app
						ITypeResolutionService loader = context.GetService(typeof(ITypeResolutionService)) as ITypeResolutionService;

						if (loader != null)
							dir = loader.GetPathOfAssembly(type.Assembly.GetName());

						// Uses the module's file path when no type resolution service gives the
						// assembly path. GetDirectoryName then strips the file name.
						if (dir == null)
							dir = type.Module.FullyQualifiedName;

						if (dir != null)
							key = ReadKeyFromFile(Path.GetDirectoryName(dir));

						if (key == null)
						{
							// Searches the root of the same path, for example C:\ for
							// C:\app\bin\x.dll.
							key = ReadKeyFromFile(Path.GetPathRoot(dir));

							if (key == null)
							{
								pHttpContext = HttpContext.Current;
								if (pHttpContext != null)
								{
								   HttpRequest pHttpRequest = pHttpContext.Request;
								   if (pHttpRequest != null)
									   key = ReadKeyFromFile(pHttpRequest.MapPath("bin", pHttpRequest.ApplicationPath, true));
								}     
							}
						}                        
					}
				}		
			}
				
			// Null when every source fails. GetLicense then creates the license from a null key
			// and saves nothing in the context.
			return key;
		}//~GetKey
	}
}
