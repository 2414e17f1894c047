/*
 * Keeps a per-session gallery index in an XML file inside the session's upload directory. The
 * index lists sample images and uploads with an id, a demo key, a file name and a virtual path.
 * InitGallery creates the index with the sample images, Add saves an upload and appends it,
 * GetItemNames and Get read entries back, and Delete removes the index and the session directory.
 * Every method that reads the index loads it from disk, and every append saves it at once, so
 * nothing is cached between calls.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Web;
using System.Xml;

namespace GraphicsMillSamples.Tools
{
    public static class Gallery
    {
        /// <summary>
        /// Path to xml file with gallery items' info
        /// </summary>
        private static string XmlFilePath
        {
            // The index lives in the session's upload directory, so each session has its own.
            get { return HttpContext.Current.Server.MapPath(Path.Combine(UploadedImagesPath, "files.xml")); }
        }

        /// <summary>
        /// Directory with samples images
        /// </summary>
        public static string GalleryPath
        {
            get { return System.Web.Configuration.WebConfigurationManager.AppSettings["GalleryDir"]; }
        }

        /// <summary>
        /// Directory with user uploaded images
        /// </summary>
        public static string UploadedImagesPath
        {
            get
            {
                if (HttpContext.Current.Session.SessionID == null)
                {
                    throw new InvalidOperationException("SessionID is null.");
                }

                // Each session gets a directory under the configured path, named by its session
                // id; reading this property creates that directory if it is absent.
                string path = Path.Combine(System.Web.Configuration.WebConfigurationManager.AppSettings["UploadedImagesPath"],
                    HttpContext.Current.Session.SessionID);

                if (!Directory.Exists(HttpContext.Current.Server.MapPath(path)))
                {
                    Directory.CreateDirectory(HttpContext.Current.Server.MapPath(path));
                }

                return path;
            }
        }

        /// <summary>
        /// Create gallery file with sample images. Should be called on application start. 
        /// </summary>
        public static void InitGallery()
        {
            // Check if gallery file exists
            if (File.Exists(XmlFilePath))
                return;

            // Create gallery file
            XmlDocument xml = new XmlDocument();
            // The declaration comes first, and files is the root element that every item is
            // appended to.
            xml.AppendChild(xml.CreateXmlDeclaration("1.0", "UTF-8", "yes"));
            xml.AppendChild(xml.CreateElement("files"));

            // Add sample images
            Dictionary<string, List<string>> galleryItems = DemoData.GetGalleryItems();
            foreach (var category in galleryItems)
            {
                foreach (string file in category.Value)
                {
                    // Sample entries store the gallery directory joined with the file name, which
                    // Get later maps to a physical path.
                    SaveItemInfo(xml, category.Key, file, Path.Combine(GalleryPath, file));
                }
            }
        }

        /// <summary>
        /// Saves info about one gallery item
        /// </summary>
        private static int SaveItemInfo(XmlDocument xml, string sampleKey, string filename, string path)
        {
            // Ids run 1, 2, 3 in append order, e.g. with 4 entries the next id is 5; nothing in
            // this class removes single entries, so ids stay unique.
            int id = xml.DocumentElement.ChildNodes.Count+1;

            XmlElement fileEl = xml.CreateElement("file");
            AddAttributeToXmlElement(xml, fileEl, "id", id.ToString());
            AddAttributeToXmlElement(xml, fileEl, "sampleKey", sampleKey);
            AddAttributeToXmlElement(xml, fileEl, "filename", filename);
            AddAttributeToXmlElement(xml, fileEl, "path", path);

            xml.DocumentElement.AppendChild(fileEl);
            // The whole document is written after every append.
            xml.Save(XmlFilePath);

            return id;
        }

        /// <summary>
        /// Adds attribute to xml element
        /// </summary>
        private static void AddAttributeToXmlElement(XmlDocument xmlDocument, XmlElement xmlElement, string name,
                                                string value)
        {
            XmlAttribute xmlAttribute = xmlDocument.CreateAttribute(name);
            xmlAttribute.Value = value;
            xmlElement.Attributes.Append(xmlAttribute);
        }

        /// <summary>
        /// Returns id-name pairs for gallery items with specified sampleKey
        /// </summary>
        public static Dictionary<int, string> GetItemNames(string sampleKey)
        {
            if (!File.Exists(XmlFilePath))
                throw new FileNotFoundException();

            // Get XML document
            XmlDocument xml = new XmlDocument();
            xml.Load(XmlFilePath);

            var items = new Dictionary<int, string>();
            // The sampleKey is placed between double quotes inside the XPath text.
            XmlNodeList nodeList = xml.DocumentElement.SelectNodes("file[@sampleKey =\"" + sampleKey + "\"]"); 
            foreach (XmlElement el in nodeList)
            {
                // Ids become the keys, and names are shrunk with a limit of 25 for the dropdown.
                items.Add(Convert.ToInt32(el.GetAttribute("id")), Utils.ShrinkFileName(el.GetAttribute("filename"), 25));
            }
            return items;
        }

        /// <summary>
        /// Adds one file to gallery
        /// </summary>
        public static GalleryItem Add(HttpPostedFile file, string sampleId, FileSizeFilter fileSizeFilter,
            ColorSpaceFilter colorSpaceFilter, ColorProfileFilter colorProfileFilter)
        {
            if (!File.Exists(XmlFilePath))
                throw new FileNotFoundException();

            // Get XML document
            XmlDocument xml = new XmlDocument();
            xml.Load(XmlFilePath);

            // Validate uploaded file
            Utils.ValidateUploadedFile(file, fileSizeFilter, colorSpaceFilter, colorProfileFilter);

            string path = HttpContext.Current.Server.MapPath(UploadedImagesPath);

            // Only the name part of the client's file name is used, passed through
            // Utils.GetSafeFilename for the upload directory.
            string filename = Utils.GetSafeFilename(Path.GetFileName(file.FileName), path);
            string filePath = Path.Combine(path, filename);
            file.SaveAs(filePath);

            // The index stores the virtual path, while the returned item carries the physical one.
            int itemId = SaveItemInfo(xml, sampleId, filename, Path.Combine(UploadedImagesPath, filename));
            var item = new GalleryItem{Id = itemId.ToString(), Name = filename, Path = filePath};
            return item;
        }

        /// <summary>
        /// Returns Gallery item by id
        /// </summary>
        public static GalleryItem Get(string itemId)
        {
            if (!File.Exists(XmlFilePath))
                throw new FileNotFoundException();

            // Get XML document
            XmlDocument xml = new XmlDocument();
            xml.Load(XmlFilePath);

            XmlNode file = null;
            foreach (XmlElement el in xml.SelectNodes("//files/file"))
            {
                // A null id is compared as an empty string; stored ids are numbers from 1 upward,
                // so it matches nothing.
                if (el.GetAttribute("id") == (itemId ?? ""))
                {
                    file = el;
                    break;
                }
            }

            var item = new GalleryItem
                           {
                               Id = file.Attributes["id"].Value,
                               Name = file.Attributes["filename"].Value,
                               Path = HttpContext.Current.Server.MapPath(file.Attributes["path"].Value)
                           };

            return item;
        }

        /// <summary>
        /// Deletes gallery file, used for cleanup
        /// </summary>
        public static void Delete()
        {
            if (File.Exists(XmlFilePath))
                File.Delete(XmlFilePath);

            // The index file sits inside this directory, and reading UploadedImagesPath recreates
            // the directory if it is gone, so the recursive delete finds it.
            Directory.Delete(HttpContext.Current.Server.MapPath(UploadedImagesPath), true);
        }
    }
}
