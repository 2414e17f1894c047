using System.IO;
using Microsoft.Win32;

namespace Dalrivex.GraphicsMill.Licensing
{
	internal abstract partial class LicenseProviderAbstract
	{
		/// <summary>
		/// The provider's registry value, looked up under HKEY_LOCAL_MACHINE, then
		/// HKEY_CURRENT_USER; null when neither holds it.
		/// </summary>
		protected string ReadKeyFromRegistry()
		{
			foreach (RegistryKey hive in new RegistryKey[] { Registry.LocalMachine, Registry.CurrentUser })
			{
				using (RegistryKey subKey = hive.OpenSubKey(GetRegistryKey()))
				{
					string key = subKey == null ? null : subKey.GetValue(GetRegistryValueName()) as string;
					if (!string.IsNullOrEmpty(key))
						return key;
				}
			}
			return null;
		}

		/// <summary>
		/// The text of the provider's .lic file in the folder, trimmed; null when the folder is
		/// null or holds no such file.
		/// </summary>
		protected string ReadKeyFromFile(string directory)
		{
			if (string.IsNullOrEmpty(directory))
				return null;
			string path = Path.Combine(directory, GetLicenseFileName());
			if (!File.Exists(path))
				return null;
			string key = File.ReadAllText(path).Trim();
			return key.Length == 0 ? null : key;
		}
	}
}
