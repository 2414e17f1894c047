/*
 * Sets up the watermark demo form. Based on the query string, it picks which watermark handler the
 * client page will call and which uploads the master accepts. On the first load it also fills the
 * font list and the default text. Handler is recomputed on every request because it is not stored
 * between requests, and ImageId follows the master's selection through GalleryItemChanged.
 */
using System;
using System.Linq;
using System.Web.UI;
using GraphicsMillSamples.Tools;
using System.Drawing;
using System.Drawing.Text;

namespace GraphicsMillSamples.Demos
{
    public partial class Watermarking : Page
    {
        #region Properties

        protected string Handler { get; private set; }
        /// <summary>
        /// Id of the currently selected image
        /// </summary>
        protected string ImageId { get; private set; }

        protected Size ThumbnailSize
        {
            get
            {
                return new Size(400, 400);
            }
        }

        #endregion

        #region Event handling

        protected void Page_PreInit(object sender, EventArgs e)
        {
            // Subscribe to the ImageChanged event
            ((Main)Page.Master).GalleryItemChanged += SelectedItemChanged;
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Main master = (Main)Page.Master;
            master.ColorProfile = ColorProfileFilter.All;

            // Without pipeline, the bitmap handler is used and uploads are limited to small RGB
            // files. With pipeline, any size is allowed, and any non-empty colorSpace value
            // switches to the CMYK handler and to CMYK uploads.
            if (String.IsNullOrEmpty(Request.QueryString["pipeline"]))
            {
                Handler = "../Handlers/BitmapWatermarkHandler.ashx";
                master.FileSize = FileSizeFilter.Small;
                master.ColorSpace = ColorSpaceFilter.Rgb;
            }
            else
            {
                master.FileSize = FileSizeFilter.All;

                if (String.IsNullOrEmpty(Request.QueryString["colorSpace"]))
                {
                    Handler = "../Handlers/PipelineWatermarkHandler.ashx";
                    master.ColorSpace = ColorSpaceFilter.Rgb;
                }
                else
                {
                    Handler = "../Handlers/PipelineCmykWatermarkHandler.ashx";
                    master.ColorSpace = ColorSpaceFilter.Cmyk;
                }
            }

            // The font list and the text box are filled only on the first request; on postbacks
            // they keep the user's values.
            if (!IsPostBack)
            {
                ImageId = ((Main)Page.Master).ImageId;

                //Displaying of available fonts list
                var fontCollection = new InstalledFontCollection();
                FontFamilyDropDownList.DataSource =
                    fontCollection.Families.Select(font => font.Name);
                FontFamilyDropDownList.DataBind();
                FontFamilyDropDownList.SelectedValue = new FontFamily("Calibri").Name;

                WatermarkTextBox.Value = "This is my watermark";
            }
        }

        /// <summary>
        /// This even handler get's called when the selected image changed
        /// </summary>
        private void SelectedItemChanged(object sender, EventArgs e)
        {
            // Only ImageId is updated; this page does no image work on the server when the
            // selection changes.
            ImageId = ((Main)Page.Master).ImageId;
        }

        #endregion
    }
}
