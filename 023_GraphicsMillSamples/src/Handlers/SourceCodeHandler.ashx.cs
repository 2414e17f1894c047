/*
 * Serves the documentation tabs of a demo as HTML fragments. Without a file parameter it writes
 * the tab list: a Description link and one link per files/file entry of the demo, each pointing
 * back to this handler with file and key. With file=Description it writes the demo description.
 * With any other name it writes the marked code regions of that source file inside a pre block for
 * syntax highlighting. A missing key ends the request with an empty response.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Xml;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Handlers
{
    public class SourceCodeHandler : IHttpHandler
    {
        /// <summary>
        /// Gets a value indicating whether another request can use the System.Web.IHttpHandler instance.
        /// </summary>
        /// <returns>
        /// true if the instance is reusable; otherwise, false.
        /// </returns>
        public bool IsReusable
        {
            // A new handler instance is used for every request.
            get { return false; }
        }

        /// <summary>
        /// Processes HTTP Request
        /// </summary>
        public void ProcessRequest(HttpContext context)
        {
            HttpRequest request = context.Request;
            HttpResponse response = context.Response;

            string demoKey = request["key"];
            if (String.IsNullOrEmpty(demoKey))
                return;

            response.ContentType = "text/html";

            string fileName = request["file"];
            if (!String.IsNullOrEmpty(fileName))
            {
                // Description tab requested?
                if (fileName == "Description")
                {
                    response.Write(DemoData.GetDescription(demoKey));
                    return;
                }

                // Source code tab requested 
                string physicalFilePath = DemoData.GetCodeSnippetPath(demoKey, fileName);
                // The file name is resolved to a path through the demo data and then mapped to a
                // physical path.
                string content = LoadSourceFile(context.Server.MapPath(physicalFilePath));
                response.Write("<pre class=\"html-script: false; brush: c-sharp\">" + content + "</pre>");
            }
            else
            {
                // List of tabs requested
                string linkTemplate = "<li class=\"{2}\"><a href=\"{0}\">{1}</a></li>";

                // Description link
                response.Write(
                    string.Format(linkTemplate, "#docs-description", "Description", ""));

                // Source links
                XmlElement demoEl = DemoData.GetDemoNode(demoKey);
                foreach (XmlElement element in demoEl.SelectNodes("files/file"))
                {
                    string fName = element.GetAttribute("name");
                    string link = VirtualPathUtility.ToAbsolute("~/Handlers/SourceCodeHandler.ashx") +
                                    "?file=" + Uri.EscapeDataString(fName) + "&key=" + Uri.EscapeDataString(demoKey);
                    // The CSS class is code plus the extension without its dot, e.g.
                    // Watermarking.aspx.cs gives code cs.
                    response.Write(
                        string.Format(linkTemplate, link, fName, "code " + Path.GetExtension(fName).Substring(1)));
                }
            }
        }

        /// <summary>
        /// Loads source code file ready for insertion into docs area
        /// </summary>
        private string LoadSourceFile(string path)
        {
            string content;
            using (var reader = new StreamReader(path))
            {
                // The text is HTML-encoded before matching, and the region markers contain no
                // characters that encoding changes, so they still match; tabs become four spaces.
                content = HttpUtility.HtmlEncode(reader.ReadToEnd()).Replace("\t", "    ");
            }

            const string patternOfCodeSnippet = "#region Code snippet(?<code>.*?)#endregion Code snippet";
            // Singleline lets the pattern span lines, and the lazy group stops at the nearest end
            // marker, so each region is a separate match.
            var regex = new Regex(patternOfCodeSnippet, RegexOptions.Compiled | RegexOptions.Singleline);
            var matchCollection = regex.Matches(content);

            string code = "";
            // All regions are joined in file order without separators; a file with no region
            // yields an empty string.
            foreach (Match match in matchCollection)
            {
                code = code + match.Groups["code"];
            }
            return code;
        }
    }
}
