using System.Collections.Generic;
using System.Windows.Forms;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    /// <summary>
    /// The wizard's shared state: its form, the products whose keys it registers and what the
    /// pages have chosen so far.
    /// </summary>
    public static class Context
    {
        private const string Caption = "License Key Register Wizard";
        private const string RegistryKey = @"Software\Dalrivex\Graphics Mill for .NET\4.0";

        public static WizardForm Wizard;

        /// <summary>
        /// The products that the library's licence providers look keys up for: the core and its
        /// add-ons, with the registry keys and LIC file names of those providers.
        /// </summary>
        public static ProductInfoCollection Products = new ProductInfoCollection(new ProductInfo[] {
            new ProductInfo("Graphics Mill for .NET", 1, new string[] { "Dalrivex.GraphicsMill.Bitmap" },
                RegistryKey, "Dalrivex.GraphicsMill.lic"),
            new ProductInfo("Advanced PSD Add-on", 39, new string[] { "Dalrivex.GraphicsMill.Codecs.AdvancedPsdReader" },
                RegistryKey + @"\Advanced Psd Addon", "Dalrivex.GraphicsMill.Codecs.AdvancedPsd.lic"),
            new ProductInfo("Red Eye Removal Add-on", 40, new string[] { "Dalrivex.GraphicsMill.Transforms.RedEyeRemoval" },
                RegistryKey + @"\Red Eye Removal Addon", "Dalrivex.GraphicsMill.Transforms.RedEyeRemoval.lic"),
            new ProductInfo("AVI Processor Add-on", 41, new string[] { "Dalrivex.GraphicsMill.Codecs.AviReader", "Dalrivex.GraphicsMill.Codecs.AviWriter" },
                RegistryKey + @"\Avi Processor Addon", "Dalrivex.GraphicsMill.Codecs.AviProcessor.lic"),
            new ProductInfo("Media Processor Add-on", 42, new string[] { "Dalrivex.GraphicsMill.Codecs.QTReader", "Dalrivex.GraphicsMill.Codecs.WMReader" },
                RegistryKey + @"\Media Processor Addon", "Dalrivex.GraphicsMill.Codecs.MediaProcessor.lic") });

        public static ProductInfo[] SelectedProducts;
        public static LicenseKeyRequestResult[] RequestResults;
        public static int RequestResultIndex = -1;
        public static int[] SelectedLicenses;
        public static int ProductIndex;
        public static string PathForLicFiles;

        public static void ShowErrorMessage(string message, Control owner)
        {
            MessageBox.Show(owner, message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public static void ShowInformationMessage(string message, Control owner)
        {
            MessageBox.Show(owner, message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>
        /// Forgets the choices and the server's answers of the last request.
        /// </summary>
        public static void ResetState()
        {
            SelectedProducts = null;
            RequestResults = null;
            RequestResultIndex = -1;
            SelectedLicenses = null;
            ProductIndex = 0;
        }
    }

    public class ProductInfoCollection : List<ProductInfo>
    {
        public ProductInfoCollection(IEnumerable<ProductInfo> products)
            : base(products)
        { }

        public ProductInfo[] toArray()
        {
            return ToArray();
        }
    }
}
