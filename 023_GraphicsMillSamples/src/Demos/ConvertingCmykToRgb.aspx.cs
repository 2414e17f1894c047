/*
 * Shows a CMYK image converted to RGB twice, once without and once with color management, beside
 * the names of the source profile and the sRGB destination profile. Page_PreInit subscribes to the
 * master page's gallery event. Page_Load picks the handler and the gallery filters on every
 * request. ConvertImageToRgb builds both image URLs from the current ImageId. The first load takes
 * ImageId from the master, and later picks arrive through SelectedItemChanged.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Demos
{
    public class ConvertingCmykToRgb : System.Web.UI.Page
    {
        protected Label SrcColorProfileLabel;
        protected Label DstColorProfileLabel;
        protected System.Web.UI.WebControls.Image RgbImage;
        protected System.Web.UI.WebControls.Image RgbImageWithCM;

        protected string Handler { get; private set; }
        protected string ImageId { get; private set; }

        /// <summary>
        /// Runs on every request, postbacks included, so the subscription is made again each time
        /// ASP.NET builds a new page object.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            ((Main)Page.Master).GalleryItemChanged += SelectedItemChanged;
        }

        protected Size ThumbnailSize
        {
            get { return new Size(290, 290); }
        }

        // Page events

        protected void Page_Load(object sender, EventArgs e)
        {
            Main master = (Main)Page.Master;
            master.ColorSpace = ColorSpaceFilter.Cmyk;
            master.ColorProfile = ColorProfileFilter.NotEmpty;

            // A missing or empty pipeline value selects the Bitmap-based handler and limits the
            // gallery to small files. Any other value selects the pipeline handler and allows
            // every file size.
            if (string.IsNullOrEmpty(Request.QueryString["pipeline"]))
            {
                Handler = "Handlers/BitmapHighQualityCmykToRgbHandler.ashx";
                master.FileSize = FileSizeFilter.Small;
            }
            else
            {
                Handler = "Handlers/PipelineHighQualityCmykToRgbHandler.ashx";
                master.FileSize = FileSizeFilter.All;
            }

            // Only the first load reads the image from the master. On postbacks ImageId stays
            // unset unless SelectedItemChanged runs.
            if (!IsPostBack)
            {
                ImageId = master.ImageId;
                
                ConvertImageToRgb();
            }
        }

        private void SelectedItemChanged(object sender, EventArgs e)
        {
            ImageId = ((Main)Page.Master).ImageId;
            ConvertImageToRgb();
        }

        private void ConvertImageToRgb() 
        {
            // Main image
            Dictionary<string, string> queryString = new Dictionary<string, string>() {
                {"thumbWidth", this.ThumbnailSize.Width.ToString()},
                {"thumbHeight", this.ThumbnailSize.Height.ToString()},				
                {"colorManagement", "off"}
            };
            RgbImage.ImageUrl = Utils.MakeImageUrl(
                "~/" + Handler, 
                ImageId, 
                true,
                queryString);

            // The same dictionary is changed only after the first URL string has been built, so
            // the two URLs differ only in colorManagement.
            queryString["colorManagement"] = "on";
            RgbImageWithCM.ImageUrl = Utils.MakeImageUrl(
                "~/" + Handler, 
                ImageId, 
                true,
                queryString);

            GalleryItem image = Gallery.Get(ImageId);
            // Description is read with no null check, and Page_Load narrows the gallery to
            // ColorProfileFilter.NotEmpty.
            using (ImageReader reader = ImageReader.Create(image.Path)) 
            {
                // Color profile
                SrcColorProfileLabel.Text = reader.ColorProfile.Description;
                DstColorProfileLabel.Text = ColorProfile.FromSrgb().Description;
            }
        }
    }
}
