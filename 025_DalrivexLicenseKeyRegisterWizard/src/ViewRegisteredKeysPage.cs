/*
 * Shows only the products that have a key, each beside that key, on a list page.
 */
using System.Collections.Generic;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class ViewRegisteredKeysPage : ListPage
    {
        public ViewRegisteredKeysPage()
            : base("Registered license keys:", "Product", "License key")
        { }

        /// <summary>
        /// Lists the products that have a key.
        /// </summary>
        public void SetContent(IEnumerable<ProductInfo> products)
        {
            // Clearing first means a repeated call replaces the rows rather than adding to them.
            Clear();
            foreach (ProductInfo pi in products)
            {
                // A product whose last ReadLicenseKey found no key is skipped, so empty input or
                // no registered products leaves the list empty.
                if (pi.IsRegistered)
                    AddRow(pi.Name, pi.LicenseKey);
            }
        }
    }
}
