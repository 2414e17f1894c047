/*
 * Lists each product name beside the server message at the same index.
 */
namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class RequestResultPage : ListPage
    {
        public RequestResultPage()
            : base("The license server answered. Click Finish to register the keys received.", "Product", "Result")
        { }

        /// <summary>
        /// messages needs at least as many entries as productNames; any extra messages are ignored.
        /// </summary>
        public void SetContent(string[] productNames, string[] messages)
        {
            Clear();
            for (int i = 0; i < productNames.Length; i++)
                AddRow(productNames[i], messages[i]);
        }
    }
}
