/*
 * Hosts the demo pages. It loads the gallery items for the current site map node's demo, keeps the
 * selected image id, accepts uploads and builds the previous and next links. Content pages set the
 * upload filters and subscribe to GalleryItemChanged. The master raises that event when the
 * dropdown changes or an upload succeeds, and the pages then read ImageId. A content page's Load
 * runs before the master's, so during it ImageId on a postback still holds the first item set in
 * OnInit.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples
{
    public partial class Main : System.Web.UI.MasterPage
    {
        /// <summary>
        /// Raised after ImageId has been updated.
        /// </summary>
        public event EventHandler GalleryItemChanged;

        public string ImageId;
        /// <summary>
        /// Upload restrictions, set by the content page and passed to Gallery.Add.
        /// </summary>
        public FileSizeFilter FileSize;
        public ColorSpaceFilter ColorSpace;
        public ColorProfileFilter ColorProfile;

        private Dictionary<int, string> _galleryItems;

        protected override void OnInit(EventArgs e)
        {
            // Reloaded from the gallery index on every request, keyed by item id.
            _galleryItems = Gallery.GetItemNames(SiteMap.CurrentNode["demo"]);
            // The default selection is the first item; on postbacks Page_Load replaces it with the
            // dropdown value.
            ImageId = _galleryItems.First().Key.ToString();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            if (IsPostBack)
            {
                // Get id of selected file
                ImageId = ImageDropDownList.SelectedItem.Value;
                UploadFileMessage.Text = "";

                // Check if a new file was uploaded
                if (FileInput.PostedFile != null && !String.IsNullOrEmpty(FileInput.PostedFile.FileName))
                {
                    try
                    {
                        // Add selected file to the gallery
                        GalleryItem galleryItem = Gallery.Add(FileInput.PostedFile, SiteMap.CurrentNode["demo"], FileSize, ColorSpace,
                            ColorProfile);
                        ImageId = galleryItem.Id;

                        // Add file to the dropdown list
                        ImageDropDownList.Items.Add(new ListItem(Utils.ShrinkFileName(galleryItem.Name, 25), galleryItem.Id.ToString()));
                        // Selecting the new last item makes the dropdown agree with ImageId.
                        ImageDropDownList.SelectedIndex = ImageDropDownList.Items.Count - 1;

                        // Raise ImageChanged event
                        ImageDropDownList_IndexChanged(this, EventArgs.Empty);
                    }
                    catch (ApplicationException ex)
                    {
                        // Validation and gallery errors arrive as ApplicationException; the
                        // message is shown and the dropdown's selection stays in ImageId.
                        UploadFileMessage.Text = ex.Message;
                    }
                }
            }
            else
            {
                // Configure next link
                if (SiteMap.CurrentNode.NextSibling != null)
                    NextLink.NavigateUrl = HttpUtility.HtmlDecode(SiteMap.CurrentNode.NextSibling.Url);
                else if (SiteMap.CurrentNode.ParentNode.NextSibling != null)
                    NextLink.NavigateUrl = HttpUtility.HtmlDecode(SiteMap.CurrentNode.ParentNode.NextSibling.ChildNodes[0].Url);
                else
                    NextLink.CssClass += " disabled";

                // Configure previous link
                if (SiteMap.CurrentNode.PreviousSibling != null)
                    PreviousLink.NavigateUrl = SiteMap.CurrentNode.PreviousSibling.Url;
                else if (SiteMap.CurrentNode.ParentNode.PreviousSibling != null)
                    PreviousLink.NavigateUrl =
                        HttpUtility.HtmlDecode(SiteMap.CurrentNode.ParentNode.PreviousSibling.ChildNodes[SiteMap.CurrentNode.ParentNode.PreviousSibling.ChildNodes.Count - 1].Url);
                else
                    PreviousLink.CssClass += " disabled";

                // Load sample images
                LoadGalleryItems();
            }
        }

        public string GetDemoTitle()
        {
            return SiteMap.CurrentNode.Title;
        }

        protected void ImageDropDownList_IndexChanged(object sender, EventArgs e)
        {
            // Runs on a dropdown postback and is also called from Page_Load after an upload; it
            // updates ImageId, raises GalleryItemChanged, then clears any old upload message.
            ImageId = ImageDropDownList.SelectedItem.Value;
            GalleryItemChanged(this, EventArgs.Empty);
            UploadFileMessage.Text = "";
        }

        /// <summary>
        /// Load gallery items to dropdown list
        /// </summary>
        private void LoadGalleryItems()
        {
            // Binding happens only on the first request; on postbacks the dropdown keeps its
            // items, including uploads added in Page_Load, through view state. Key and Value are
            // the KeyValuePair properties, so the item id becomes the value and the shrunk name
            // becomes the text.
            ImageDropDownList.DataSource = _galleryItems;
            ImageDropDownList.DataTextField = "Value";
            ImageDropDownList.DataValueField = "Key";
            ImageDropDownList.DataBind();
        }
    }
}
