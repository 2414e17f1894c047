using System.IO;
using Microsoft.Win32;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    /// <summary>
    /// A product whose key the wizard registers: its IDs for the licence server, and the registry
    /// value and LIC file where the product's licence provider looks the key up.
    /// </summary>
    public class ProductInfo
    {
        private const string RegistryValueName = "License Key";

        private string _name;
        private int _id;
        private string[] _componentIds;
        private string _registryKey;
        private string _licFileName;
        private string _licenseKey;
        private bool _isRegistered;

        public ProductInfo(string name, int id, string[] componentIds, string registryKey, string licFileName)
        {
            _name = name;
            _id = id;
            _componentIds = componentIds;
            _registryKey = registryKey;
            _licFileName = licFileName;
            ReadLicenseKey();
        }

        public string Name
        {
            get { return _name; }
        }

        public int Id
        {
            get { return _id; }
        }

        public string[] ComponentIds
        {
            get { return _componentIds; }
        }

        public string Version
        {
            get { return "4.0"; }
        }

        public string LicenseKey
        {
            get { return _licenseKey; }
            set { _licenseKey = value; }
        }

        /// <summary>
        /// Whether the last ReadLicenseKey found a key.
        /// </summary>
        public bool IsRegistered
        {
            get { return _isRegistered; }
        }

        /// <summary>
        /// Stores LicenseKey as it is for the current user.
        /// </summary>
        public void WriteLicenseKey()
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(_registryKey))
                key.SetValue(RegistryValueName, _licenseKey);
        }

        /// <summary>
        /// Reads the key as the licence provider does: for the machine, then for the current user.
        /// </summary>
        public void ReadLicenseKey()
        {
            _licenseKey = null;
            foreach (RegistryKey hive in new RegistryKey[] { Registry.LocalMachine, Registry.CurrentUser })
            {
                using (RegistryKey key = hive.OpenSubKey(_registryKey))
                {
                    if (string.IsNullOrEmpty(_licenseKey) && key != null)
                        _licenseKey = key.GetValue(RegistryValueName) as string;
                }
            }
            _isRegistered = !string.IsNullOrEmpty(_licenseKey);
        }

        public void UnregisterLicenseKey()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(_registryKey, true))
            {
                if (key != null)
                    key.DeleteValue(RegistryValueName, false);
            }
        }

        /// <summary>
        /// Writes the key to the product's LIC file in Context.PathForLicFiles.
        /// </summary>
        public void SaveKeyToLicFile()
        {
            File.WriteAllText(Path.Combine(Context.PathForLicFiles, _licFileName), _licenseKey);
        }
    }
}
