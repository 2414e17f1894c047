/*
 * Reads App_Data/Demos.xml afresh on each call and answers questions about its demo elements, each
 * found by its key attribute. It gives the gallery image names of all demos, a demo's description
 * markup, and the path of one of the demo's source files by name.
 */
using System.Collections.Generic;
using System.Web;
using System.Xml;

namespace GraphicsMillSamples.Tools
{
    /// <summary>
    /// The demos of App_Data/Demos.xml: each one's gallery pictures, description and source files.
    /// </summary>
    public static class DemoData
    {
        private static XmlDocument Load()
        {
            var xml = new XmlDocument();
            xml.Load(HttpContext.Current.Server.MapPath("~/App_Data/Demos.xml"));
            return xml;
        }

        /// <summary>
        /// Gallery file names by demo key.
        /// </summary>
        public static Dictionary<string, List<string>> GetGalleryItems()
        {
            var items = new Dictionary<string, List<string>>();
            foreach (XmlElement demo in Load().SelectNodes("demos/demo"))
            {
                var files = new List<string>();
                foreach (XmlElement image in demo.SelectNodes("gallery/image"))
                    files.Add(image.InnerText);
                // A key that appears twice keeps the later demo's images.
                items[demo.GetAttribute("key")] = files;
            }
            return items;
        }

        public static XmlElement GetDemoNode(string demoKey)
        {
            foreach (XmlElement demo in Load().SelectNodes("demos/demo"))
                if (demo.GetAttribute("key") == demoKey)
                    return demo;
            // Null when no demo has the key.
            return null;
        }

        public static string GetDescription(string demoKey)
        {
            // InnerXml keeps any markup inside the description.
            return GetDemoNode(demoKey).SelectSingleNode("description").InnerXml;
        }

        /// <summary>
        /// The virtual path of a source file of the demo.
        /// </summary>
        public static string GetCodeSnippetPath(string demoKey, string fileName)
        {
            foreach (XmlElement file in GetDemoNode(demoKey).SelectNodes("files/file"))
                if (file.GetAttribute("name") == fileName)
                    return file.GetAttribute("path");
            // A name not listed under the demo's files ends the request with HTTP 404.
            throw new HttpException(404, "No such source file.");
        }
    }
}
