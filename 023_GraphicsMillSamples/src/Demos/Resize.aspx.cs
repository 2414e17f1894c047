/*
 * Shows the master page's selected gallery image resized into three boxes. Each box is an image
 * URL that points at a resize handler and carries width, height and quality parameters. The
 * handler path depends on whether the query string has a non-empty "pipeline" value. Quality comes
 * from the High, Medium and Low link buttons: a click parses the button ID as the mode and marks
 * that button with the "current" class. When the gallery item changes, the mode is read back from
 * those classes, because ResizeQuality itself is not kept between requests.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Demos
{
    /// <summary>
    /// Provides examples of Resize transform.
    /// </summary>
    public partial class Resize : System.Web.UI.Page
    {
        protected string Handler { get; private set; }

        protected string ImageId { get; private set; }

        #region Thumbnails' sizes
        /// <summary>
        /// Bounding boxes sent as width and height to the handler, one for each displayed image.
        /// </summary>
        private Size _largeThumbnailSize = new Size(259, 259);
        private Size _mediumThumbnailSize = new Size(209, 209);
        private Size _smallThumbnailSize = new Size(163, 163);

        protected Size LargeImageSize
        {
            get
            {
                return new Size(1024, 768);
            }
        }

        protected Size MediumImageSize
        {
            get
            {
                return new Size(800, 600);
            }
        }

        protected Size SmallImageSize
        {
            get
            {
                return new Size(340, 200);
            }
        }
        
        protected ResizeInterpolationMode ResizeQuality{ get; private set; }
        #endregion
        
        protected void Page_PreInit(object sender, EventArgs e)
        {            
            ((Main)Page.Master).GalleryItemChanged += new EventHandler(SelectedItemChanged);            
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            var main = (Main)Page.Master;
            main.ColorSpace = ColorSpaceFilter.All; // Filter which defines what images are loaded into the Gallery. In this case - all colorspaces are allowed.
            main.ColorProfile = ColorProfileFilter.All; // Filter which defines what images are loaded into the Gallery. In this case - all profiles are allowed.

            // Display appropriate tabs
            if (String.IsNullOrEmpty(Request.QueryString["pipeline"]))
            {
                // Without a "pipeline" value the page uses the bitmap handler and only small
                // gallery files; any non-empty value switches to the pipeline handler and lets all
                // file sizes into the gallery.
                this.Handler = "Handlers/BitmapResizeHandler.ashx";
                main.FileSize = FileSizeFilter.Small;
            }
            else
            {
                this.Handler = "Handlers/PipelineResizeHandler.ashx";
                main.FileSize = FileSizeFilter.All;
            }

            // On postbacks the URLs are rebuilt only by the event handlers below.
            if (!IsPostBack)
            {                
                ResizeQuality = ResizeInterpolationMode.High;
                ResizeImage();
            }
        }

        private void SelectedItemChanged(Object sender, EventArgs e)
        {            
            ResizeQuality = GetSelectedResizeQuality();
            ResizeImage();
        }

        protected void LinkButton_Click(Object sender, EventArgs e)
        {
            // All three buttons are reset before the clicked one gets " current", so afterwards
            // only the clicked button holds that class.
            High.CssClass = "btn";
            Medium.CssClass = "btn";
            Low.CssClass = "btn";            
            ((LinkButton)sender).CssClass += " current";
            // Button IDs must match ResizeInterpolationMode names exactly, or Enum.Parse throws.
            ResizeQuality = (ResizeInterpolationMode)Enum.Parse(typeof(ResizeInterpolationMode), ((LinkButton)sender).ID);
            ResizeImage();
        }

        private void ResizeImage()
        {
            ImageId = ((Main)Page.Master).ImageId;
            // The "~/" prefix makes the handler path relative to the application root.
            var handler = "~/" + Handler;

            LargeImage.ImageUrl = GetResizedImageUrl(handler, this._largeThumbnailSize.Width, this._largeThumbnailSize.Height);            
            MediumImage.ImageUrl = GetResizedImageUrl(handler, this._mediumThumbnailSize.Width, this._mediumThumbnailSize.Height);
            SmallImage.ImageUrl = GetResizedImageUrl(handler, this._smallThumbnailSize.Width, this._smallThumbnailSize.Height);
        }

        public string GetResizedImageUrl(string handler, int width, int height)
        {
            var selectedImageId = ((Main)Page.Master).ImageId;
            var parameters = new Dictionary<string, string>
                                  {
                                      {"width", width.ToString()},
                                      {"height", height.ToString()},
                                      {"quality", this.ResizeQuality.ToString()}
                                  };
            return Utils.MakeImageUrl(handler, selectedImageId, true, parameters);
        }        

        /// <summary>
        /// Checks Low, then Medium; if neither carries "current", High is returned, matching the
        /// first-load default. Example: Medium with class "btn current" gives Medium.
        /// </summary>
        private ResizeInterpolationMode GetSelectedResizeQuality()
        {
            if (Low.CssClass.Contains("current"))
                return ResizeInterpolationMode.Low;
            
            if (Medium.CssClass.Contains("current"))
                return ResizeInterpolationMode.Medium;

            return ResizeInterpolationMode.High;
        }        
    }
}
