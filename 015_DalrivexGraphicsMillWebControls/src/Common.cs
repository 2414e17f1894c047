/*
 * Supplies static helpers shared by the image controls for writing client-side script.
 * RegisterResourcesScripts emits a page-wide __gmResources.getUrl function that maps a resource
 * file name to a URL, and RegisterClientScripts adds the named .js files. Both read
 * Configuration.GetInstance() and switch between assembly-embedded web resources and files under
 * ClientScriptsLocation. GetNumberFormat provides the number format that callers use to parse and
 * format numbers exchanged with the client.
 */
using System;
using System.Web.UI;
using System.Globalization;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// This class is for internal use only.
    /// </summary>
    /// <remarks>
    /// This class is only for internal use inside the <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see> components and must 
    /// not be used in your code.
    /// </remarks>
    internal sealed class Common
    {
        #region Constructors & Destructors

        /// <summary>
        /// A private constructor keeps this static-only helper from being instantiated.
        /// </summary>
        private Common()
        {
        }

        #endregion Constructors & Destructors

        #region Methods (public)

        public static string EncodeJavaScriptString(string source)
        {
            // Backslashes must be escaped first; otherwise the backslashes added by the later
            // replacements would be doubled again. For example, a'b becomes a\'b.
            source = source.Replace("\\", "\\\\");
            source = source.Replace("\n", "\\n");
            source = source.Replace("\r", "\\r");
            source = source.Replace("\t", "\\t");
            source = source.Replace("'", "\\'");
            source = source.Replace("\"", "\\\"");
            return source;
        }

        #endregion Methods (public)

        #region Methods (internal)

        /// <summary>
        /// Registers GraphicsMill.Resources.* client scripts.
        /// </summary>
        /// <param name="pPage"></param>
        internal static void RegisterResourcesScripts(System.Web.UI.Page pPage)
        {
            Configuration _config = Configuration.GetInstance();
            // The block is registered at most once per page, so several controls can call this
            // without duplicating __gmResources.
            if (!pPage.IsClientScriptBlockRegistered("GraphicsMill_Resources"))
            {
                string script;
                if (_config.UseEmebeddedScripts)
                {
                    script = "<script type=\"text/javascript\">\r\n<!--\r\nvar __gmResources=new Object();\r\n";
                    // In embedded mode, getUrl looks names up in this fixed table of eight files,
                    // so any other name yields undefined on the client.
                    string[] resourcesList = new string[] {"mask0.gif", "mask1.gif", "spacer.gif", "Pan.cur", 
                                                      "Select.cur", "SelectZoom.cur", "ZoomIn.cur", "ZoomOut.cur"};
                    foreach (string resourceName in resourcesList)
                        script += "__gmResources[\"" + resourceName + "\"]=\"" +
                            pPage.ClientScript.GetWebResourceUrl(typeof(Common), "Dalrivex.GraphicsMill.WebControls.Resources." + resourceName) + "\";\r\n";

                    script += "__gmResources.getUrl=function(name){\r\n   return __gmResources[name];\r\n}\r\n//-->\r\n</script>\r\n";
                }
                else
                    script = "<script type=\"text/javascript\">\r\n<!--\r\nvar __gmResources=new Object();\r\n__gmResources.getUrl=function(name){\r\n   return \"" + _config.ClientScriptsLocation + "\" + name;\r\n}\r\n//-->\r\n</script>\r\n";
                pPage.RegisterClientScriptBlock("GraphicsMill_Resources", script);
            }
        }

        internal static void RegisterClientScripts(System.Web.UI.Page pPage, string[] scriptNames, string functionToValidate)
        {
            Configuration _config = Configuration.GetInstance();
            if (_config.UseEmebeddedScripts)
            {
                // Each include is keyed by "GraphicsMill_" plus the script name, so registering
                // the same name again adds no second include.
                foreach (string scriptName in scriptNames)
                    pPage.ClientScript.RegisterClientScriptInclude(
                        "GraphicsMill_" + scriptName, 
                        pPage.ClientScript.GetWebResourceUrl(typeof(Common), "Dalrivex.GraphicsMill.WebControls.Resources." + scriptName + ".js")
                        );
            }
            else
            {
                System.Text.StringBuilder str = new System.Text.StringBuilder();
                // This loop emits a script tag per file and also builds the quoted list used in
                // the alert text. With "Common" and "Controller" under "/js/", the list is
                // '/js/Common.js', '/js/Controller.js'.
                foreach (string scriptName in scriptNames)
                {
                    if (!pPage.IsClientScriptBlockRegistered("GraphicsMill_" + scriptName))
                        pPage.RegisterClientScriptBlock("GraphicsMill_" + scriptName, "<script type=\"text/javascript\" src=\"" + _config.ClientScriptsLocation + scriptName + ".js\"></script>");
                    if (str.Length > 0)
                        str.Append(", ");
                    str.Append("\'");
                    str.Append(_config.ClientScriptsLocation);
                    str.Append(scriptName);
                    str.Append(".js\'");
                }
                string scriptList = str.ToString();
                string errorString;
                if (!pPage.IsStartupScriptRegistered("GraphicsMill_" + functionToValidate + "Check"))
                {
                    // The plural message is chosen when more than one script was requested.
                    if (scriptNames.Length > 1)
                        errorString = "\talert(\"Unable to find scripts " + scriptList + ". You should place them manually at specified location.\");\r\n";
                    else
                        errorString = "\talert(\"Unable to find script " + scriptList + ". You should place it manually at specified location.\");\r\n";
                    // With an empty functionToValidate, no load check is emitted. Otherwise the
                    // startup script alerts only if that function is still undefined after the
                    // scripts load.
                    if (functionToValidate.Length > 0)
                        pPage.RegisterStartupScript("GraphicsMill_" + functionToValidate + "Check",
                            "<script type=\"text/javascript\">\r\n<!--\r\nif (typeof(" + functionToValidate + ")==\"undefined\"){\r\n" + errorString + "}\r\n//-->\r\n</script>");
                }
            }
        }

        internal static System.Globalization.NumberFormatInfo GetNumberFormat()
        {
            // A new NumberFormatInfo starts from culture-independent defaults, so values parsed or
            // written with it do not depend on the server's culture.
            NumberFormatInfo f = new NumberFormatInfo();
            f.CurrencyDecimalSeparator = ".";
            return f;
        }

        #endregion Methods (internal)
    }
}// end of Dalrivex.GraphicsMill.WebControls namespace
