/*
 * A list page that shows each given product's name beside the LicenseKey it currently holds, so
 * the keys can be confirmed before they are registered.
 */
namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class ManualKeysInputConfirmPage : ListPage
    {
        public ManualKeysInputConfirmPage()
            : base("Click Finish to register these license keys:", "Product", "License key")
        { }

        public void SetContent(ProductInfo[] products)
        {
            Clear();
            foreach (ProductInfo pi in products)
                AddRow(pi.Name, pi.LicenseKey);
        }
    }
}
