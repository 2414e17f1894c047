/*
 * Code-behind for the metadata demo page, showing one gallery image's properties, EXIF, IPTC and
 * XMP data. The image id comes from the Main master page on the first request and on each
 * GalleryItemChanged event. ProcessImageMetadata then sets the thumbnail URL and runs four
 * extractors, each opening its own ImageReader on the image path. EXIF and IPTC rows go into one
 * shared three-column HTML table, while XMP goes into a TreeView. The XMP tree is built
 * recursively: CreateTreeNodeFromXmpValue dispatches on node type, and the array and structure
 * helpers call back into it for every child.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Dalrivex.GraphicsMill.Codecs;

using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Demos
{
	public partial class Metadata : System.Web.UI.Page
	{
        /// <summary>
        /// Attaching the handler in PreInit means SelectedItemChanged is wired before Load runs.
        /// </summary>
        protected new void Page_PreInit(object sender, EventArgs e)
        {
            ((Main)Master).GalleryItemChanged += SelectedItemChanged;
        }

		protected void Page_Load(object sender, EventArgs e)
        {
            Main master = ((Main)Master);
            master.FileSize = FileSizeFilter.Small;
            master.ColorSpace = ColorSpaceFilter.All;
            master.ColorProfile = ColorProfileFilter.All;

            // Postbacks skip this, so new metadata is shown only when the master reports a gallery
            // change.
            if (!IsPostBack)
            {
                ImageId = master.ImageId;
                ProcessImageMetadata();
            }
		}
		
		protected string ImageId
		{
			get;
			private set;
		}

		void SelectedItemChanged(object sender, EventArgs e)
		{
			ImageId = ((Main)Master).ImageId;
			ProcessImageMetadata();
		}	
		
		public void ProcessImageMetadata()
		{
			var image = Gallery.Get(ImageId);

			string handler = "~/Handlers/BitmapMetadataThumbnailHandler.ashx";
			var parameters = new Dictionary<string, string>
			                 	{
			                 		{"thumbWidth", "160"},
			                 		{"thumbHeight", "120"}
			                 	};
			// The handler URL carries a requested thumbnail size of 160 by 120.
			Thumbnail.ImageUrl = Utils.MakeImageUrl(handler, image.Id, true, parameters);

			ExtractImageProperties(image.Path);
			// EXIF must run before IPTC, because both append to ExifIptcDataTable and the EXIF
			// section is expected to come first.
			ExtractExifData(image.Path);
			ExtractIptcData(image.Path);
			ExtractXmpData(image.Path);			
		}

        #region Code snippet
        /// <summary>
        /// Builds one div per property from the template and puts the joined markup into the
        /// literal in a single assignment.
        /// </summary>
        private void ExtractImageProperties(string path)
        {
            string template = "<div>" +
                              " <span>{0}</span>" +
                              " <span>{1}</span>" +
                              "</div>";
            var props = new StringBuilder();

            // The reader is disposed as soon as the four values are read, before the literal is
            // set.
            using (var imageReader = ImageReader.Create(path))
            {
                props.Append(string.Format(template, "Image size:", imageReader.Width + " x " + imageReader.Height));
                props.Append(string.Format(template, "File format:", imageReader.FileFormat));
                props.Append(string.Format(template, "Color space:", imageReader.PixelFormat.ColorSpace));
                props.Append(string.Format(template, "Pixel format:", imageReader.PixelFormat.Size + " bpp"));
                
            }
            ImageInfoLiteral.Text = props.ToString();
        }

        /// <summary>
        /// Adds a section header row, then either one comment row or one row per EXIF key, in the
        /// dictionary's key order.
        /// </summary>
        private void ExtractExifData(string path)
        {
            AddExifIptcDataTableHeader("EXIF Information");

            using (var imageReader = ImageReader.Create(path))
            {
                if (imageReader.Exif == null)
                {
                    AddCommentRow("The image does not have EXIF data");
                }
                else
                {
                    ExifDictionary exifDictionary = imageReader.Exif;
                    foreach (var key in exifDictionary.Keys)
                    {
                        // The tag id is shown as uppercase hexadecimal, so key 271 becomes "10F".
                        string tagId = string.Format("{0:X}", key);
                        string tagName = exifDictionary.GetKeyDescription(key);
                        // ShrinkString(50) is applied to each value before it reaches the table.
                        string tagData = exifDictionary.GetItemString(key).ShrinkString(50);
                        AddExifIptcDataRow(tagId, tagName, tagData);
                    }
                }
            }
        }

        /// <summary>
        /// Mirrors ExtractExifData for the IPTC dictionary, appending its section below the EXIF
        /// rows.
        /// </summary>
        private void ExtractIptcData(string path)
        {
            AddExifIptcDataTableHeader("IPTC Information");

            using (var imageReader = ImageReader.Create(path))
            {
                if (imageReader.Iptc == null)
                {
                    AddCommentRow("The image does not have IPTC data");
                }
                else
                {
                    IptcDictionary iptcDictionary = imageReader.Iptc;
                    foreach (var key in iptcDictionary.Keys)
                    {
                        var tagId = string.Format("{0:X}", key);
                        var tagName = iptcDictionary.GetKeyDescription(key);
                        var tagData = iptcDictionary.GetItemString(key).ShrinkString(50);
                        AddExifIptcDataRow(tagId, tagName, tagData);
                    }
                }
            }
        }
        #endregion Code snippet

        /// <summary>
        /// The header row leaves the first and third cells empty so the title sits in the middle
        /// column, styled by the table-sub-header class.
        /// </summary>
        private void AddExifIptcDataTableHeader(string header)
        {
            var row = new HtmlTableRow();
            row.Attributes.Add("class", "table-sub-header");
            row.Cells.Add(new HtmlTableCell());
            row.Cells.Add(new HtmlTableCell { InnerText = header });
            row.Cells.Add(new HtmlTableCell());
            ExifIptcDataTable.Rows.Add(row);
        }

        /// <summary>
        /// InnerText is used so tag names and values are encoded and shown literally rather than
        /// parsed as markup.
        /// </summary>
        private void AddExifIptcDataRow(string tag, string name, string value)
        {
            var row = new HtmlTableRow();
            row.Cells.Add(new HtmlTableCell { InnerText = tag });
            row.Cells.Add(new HtmlTableCell { InnerText = name });
            row.Cells.Add(new HtmlTableCell { InnerText = value });
            ExifIptcDataTable.Rows.Add(row);
        }

        private void AddCommentRow(string text)
        {
            // InnerHtml renders the text as markup, and ColSpan 3 makes the single cell cover all
            // three table columns.
            var cell = new HtmlTableCell { InnerHtml = text, ColSpan = 3 };
            var row = new HtmlTableRow();
            row.Cells.Add(cell);
            ExifIptcDataTable.Rows.Add(row);
        }

        #region Code snippet
        /// <summary>
        /// Shows the XMP tree when the packet parses, and otherwise clears the tree and shows a
        /// no-data message. A packet that throws while being parsed or loaded into the tree is
        /// treated the same as a missing one.
        /// </summary>
        private void ExtractXmpData(string path)
        {
            using (var imageReader = ImageReader.Create(path))
            {
                if (!string.IsNullOrEmpty(imageReader.Xmp))
                {
                    try
                    {
                        // Any previous message and nodes are cleared first, so only this image's
                        // XMP is shown.
                        XmpLabel.Text = "";
                        XmpDataTreeView.Nodes.Clear();
                        LoadXmpToTreeView(new XmpData(imageReader.Xmp), XmpDataTreeView);
                    }
                    catch
                    {
                        // Clearing again drops any nodes added before the exception, so a partly
                        // built tree is never left visible.
                        XmpDataTreeView.Nodes.Clear();
                        XmpLabel.Text = "The image has no XMP data";
                    }
                }
                else
                {
                    XmpDataTreeView.Nodes.Clear();
                    XmpLabel.Text = "The image has no XMP data";
                }
            }

        }

        /// <summary>
        /// Creates one top-level node per namespace prefix in alphabetical order, each holding that
        /// namespace's keys as children.
        /// </summary>
        private void LoadXmpToTreeView(XmpData xmp, TreeView xmpDataTreeView)
        {
            string[] prefixes = new string[xmp.Namespaces.Length];
            for (int i = 0; i < xmp.Namespaces.Length; i++)
            {
                prefixes[i] = xmp.Namespaces[i].Prefix;
            }
            // Sorting the copied prefixes orders the top-level nodes alphabetically.
            Array.Sort(prefixes);

            foreach (string prefix in prefixes)
            {
                // The node label is the prefix text before its first colon, so "dc:" is shown as
                // "dc".
                var treeNode = new TreeNode(HttpUtility.HtmlEncode(prefix.Substring(0, prefix.IndexOf(":"))));
                foreach (string key in xmp.FindKeysByNamespace(XmpNamespace.GetNamespaceByPrefix(prefix)))
                {
                    // Any namespace part before the first colon is removed from the key, so
                    // "dc:title" shows as "title". A key without a colon is shown whole.
                    string keyDisplayName = key.IndexOf(":") != -1 ? key.Substring(key.IndexOf(":") + 1) : key;
                    TreeNode valueView = CreateTreeNodeFromXmpValue(keyDisplayName, xmp[key]);
                    treeNode.ChildNodes.Add(valueView);
                    // Namespace nodes expand when clicked instead of posting back a selection.
                    // This is only set when the namespace has at least one key.
                    treeNode.SelectAction = TreeNodeSelectAction.Expand;
                }
                xmpDataTreeView.Nodes.Add(treeNode);
            }
        }
        #endregion Code snippet

        /// <summary>
        /// The label is HTML-encoded because TreeView renders node text as markup. Node types not
        /// matched by the switch return a node holding just the key label.
        /// </summary>
        private TreeNode CreateTreeNodeFromXmpValue(string xmpKey, XmpNode xmpValue)
        {
            if (xmpValue == null)
            {
                throw new ArgumentNullException("xmpValue");
            }

            var node = new TreeNode(HttpUtility.HtmlEncode(xmpKey));
            switch (xmpValue.NodeType)
            {
                case XmpNodeType.Simple:
                    CopyXmpSimpleValueToTreeNode(xmpValue, node);
                    break;

                case XmpNodeType.OrderedArray:
                case XmpNodeType.UnorderedArray:
                case XmpNodeType.AlternativeArray:
                    CopyXmpArrayValueToTreeNode(xmpValue, node);
                    break;

                case XmpNodeType.Structure:
                    CopyXmpStructureValueToTreeNode(xmpValue, node);
                    break;

                case XmpNodeType.LocalizedText:
                    CopyXmpLocalizedTextValueToTreeNode(xmpValue, node);
                    break;
            }
            return node;
        }

        private void CopyXmpSimpleValueToTreeNode(XmpNode xmpValue, TreeNode node)
        {
            if (xmpValue == null)
            {
                throw new ArgumentNullException("xmpValue");
            }

            // The value is encoded separately and appended to the already encoded key, giving
            // "key: value". The cast relies on NodeType being Simple.
            node.Text += ": " + HttpUtility.HtmlEncode(((XmpValueNode)xmpValue).Value);
            // Leaf values render as plain text that cannot be selected.
            node.SelectAction = TreeNodeSelectAction.None;
        }

        /// <summary>
        /// Each array item becomes a child labelled by its index, "[0]", "[1]" and so on. Items are
        /// built through CreateTreeNodeFromXmpValue, so nested arrays and structures nest in the
        /// tree.
        /// </summary>
        private void CopyXmpArrayValueToTreeNode(XmpNode xmpValue, TreeNode node)
        {
            if (xmpValue == null)
            {
                throw new ArgumentNullException("xmpValue");
            }

            var xmpArray = (XmpArrayNode)xmpValue;
            for (int i = 0; i < xmpArray.Count; i++)
            {
                var child = CreateTreeNodeFromXmpValue("[" + i.ToString() + "]", xmpArray[i]);
                child.SelectAction = TreeNodeSelectAction.None;
                node.ChildNodes.Add(child);
            }
        }

        /// <summary>
        /// Each structure field becomes a child labelled "[fieldName]", recursing the same way as
        /// arrays do.
        /// </summary>
        private void CopyXmpStructureValueToTreeNode(XmpNode xmpValue, TreeNode node)
        {
            if (xmpValue == null)
            {
                throw new ArgumentNullException("xmpValue");
            }

            var xmpStruct = (XmpStructNode)xmpValue;
            foreach (string key in xmpStruct.Keys)
            {
                var childNode = CreateTreeNodeFromXmpValue("[" + key + "]", xmpStruct[key]);
                childNode.SelectAction = TreeNodeSelectAction.None;
                node.ChildNodes.Add(childNode);
            }
        }

        private void CopyXmpLocalizedTextValueToTreeNode(XmpNode xmpValue, TreeNode node)
        {
            if (xmpValue == null)
            {
                throw new ArgumentNullException("xmpValue");
            }

            var xmpAlt = (XmpLocalizedTextNode)xmpValue;
            foreach (var key in xmpAlt.Keys)
            {
                // Each language entry becomes one leaf reading "[key]: text". Key and text are
                // encoded together.
                var childNode = new TreeNode(HttpUtility.HtmlEncode("[" + key + "]: " + xmpAlt[key]));
                childNode.SelectAction = TreeNodeSelectAction.None;
                node.ChildNodes.Add(childNode);
            }
        }
	}
}
