using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace Dalrivex.LicenseKeyRegisterWizard.com.dalrivex.www
{
    /// <summary>
    /// Client of the LicenseRequest web service of the licence server, at the URL that the
    /// application's settings give.
    /// </summary>
    [WebServiceBinding(Name = "LicenseRequestSoap", Namespace = "http://www.dalrivex.com/")]
    public class LicenseRequest : SoapHttpClientProtocol
    {
        // Read before the first client is made: under Mono the web services' configuration then
        // takes the place of the application's.
        private static readonly string s_url = System.Configuration.ConfigurationManager.AppSettings["Dalrivex.LicenseKeyRegisterWizard.com.dalrivex.www.LicenseRequest"];

        public LicenseRequest()
        {
            this.Url = s_url;
        }

        [SoapDocumentMethod("http://www.dalrivex.com/RequestLicense", RequestNamespace = "http://www.dalrivex.com/",
            ResponseNamespace = "http://www.dalrivex.com/", Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public LicenseKeyRequestResult RequestLicense(string email, string passwordHash, int productId, string componentId, string version, bool requestTrial)
        {
            object[] results = this.Invoke("RequestLicense", new object[] { email, passwordHash, productId, componentId, version, requestTrial });
            return (LicenseKeyRequestResult)results[0];
        }
    }

    [XmlType(Namespace = "http://www.dalrivex.com/")]
    public class LicenseKeyRequestResult
    {
        public LicenseKeyInfo[] Licenses;
        public string MessageText;
    }

    [XmlType(Namespace = "http://www.dalrivex.com/")]
    public class LicenseKeyInfo
    {
        public string Key;
        public string Description;
    }
}
