// STAND-IN for the licence key server: the LicenseRequest web service that the key wizard (025)
// asks for keys, which is not part of this repository. It makes no key: it answers every
// RequestLicense call with no licence and a message that says why.
using System;
using System.Net;
using System.Security;
using System.Text;
using System.Threading;
using System.Xml;

namespace LicenseServer
{
    public static class LicenseRequestService
    {
        private const string ServiceNamespace = "http://www.dalrivex.com/";

        /// <summary>
        /// Serves SOAP requests under the prefix (such as http://localhost:8025/) until the
        /// returned listener is closed.
        /// </summary>
        public static HttpListener Start(string prefix)
        {
            HttpListener listener = new HttpListener();
            listener.Prefixes.Add(prefix);
            listener.Start();
            listener.BeginGetContext(Serve, listener);
            return listener;
        }

        private static void Serve(IAsyncResult result)
        {
            HttpListener listener = (HttpListener)result.AsyncState;
            HttpListenerContext context;
            try
            {
                context = listener.EndGetContext(result);
            }
            catch (Exception)
            {
                return;
            }
            listener.BeginGetContext(Serve, listener);

            XmlDocument request = new XmlDocument();
            request.Load(context.Request.InputStream);
            string message = Value(request, "requestTrial") == "true"
                ? "No trial key is issued."
                : String.Format("No license is issued to {0}.", Value(request, "email"));

            byte[] body = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?>"
                + "<soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>"
                + "<RequestLicenseResponse xmlns=\"" + ServiceNamespace + "\"><RequestLicenseResult><MessageText>"
                + SecurityElement.Escape(message)
                + "</MessageText></RequestLicenseResult></RequestLicenseResponse></soap:Body></soap:Envelope>");
            context.Response.ContentType = "text/xml; charset=utf-8";
            context.Response.ContentLength64 = body.Length;
            context.Response.OutputStream.Write(body, 0, body.Length);
            context.Response.Close();
        }

        private static string Value(XmlDocument request, string name)
        {
            XmlNodeList nodes = request.GetElementsByTagName(name, ServiceNamespace);
            return nodes.Count == 0 ? null : nodes[0].InnerText;
        }

        static void Main(string[] args)
        {
            string prefix = args.Length > 0 ? args[0] : "http://localhost:8025/";
            Start(prefix);
            Console.WriteLine("The licence server's stand-in refuses every key request at {0}", prefix);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
