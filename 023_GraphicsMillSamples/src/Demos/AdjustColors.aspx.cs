/*
 * Code-behind for the colour adjustment demo page, which shows the gallery image chosen on the
 * Main master page as a thumbnail URL built for the resize handler. The image id is read from the
 * master on the first request and again whenever the master raises GalleryItemChanged. That
 * handler is hooked in PreInit, early in the life cycle.
 */
using System;
using System.Collections.Generic;

using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Demos
{
    public partial class AdjustingColors : System.Web.UI.Page
    {
        protected string Handler
        {
            get
            {
                return "../Handlers/BitmapAdjustColorsHandler.ashx";
            }
        }

        protected string ImageId
        {
            get;
            private set;
        }
        
        protected System.Drawing.Size ThumbnailSize
        {
            get
            {
                return new System.Drawing.Size(390, 390);
            }
        }

        protected new void Page_PreInit(object sender, EventArgs e)
        {
            ((Main)Master).GalleryItemChanged += SelectedItemChanged;
        }       
        
        protected void Page_Load(object sender, EventArgs e)
        {
            Main master = ((Main)Master);
            // The master's filters are set on every request, postbacks included, so it is
            // configured the same way each time.
            master.FileSize = FileSizeFilter.Small;
            master.ColorSpace = ColorSpaceFilter.All;
            master.ColorProfile = ColorProfileFilter.All;

			// Only the first request loads the image here. On a postback, a new image is loaded
			// only through SelectedItemChanged.
			if (!IsPostBack)
			{
				ImageId = ((Main)Master).ImageId;
				LoadImage();
			}
        }

        void SelectedItemChanged(object sender, EventArgs e)
        {
            ImageId = ((Main)Master).ImageId;
            LoadImage();
        }

        private void LoadImage()
        {
            var image = Gallery.Get(ImageId);

            var parameters = new Dictionary<string, string>
                                 {
                                     {"width", ThumbnailSize.Width.ToString()},
                                     {"height", ThumbnailSize.Height.ToString()}
                                 };
            // The thumbnail is requested from the resize handler at 390 by 390. The true argument
            // and the parameters are passed unchanged to Utils.MakeImageUrl.
            adjustingImage.ImageUrl = Utils.MakeImageUrl("~/Handlers/BitmapResizeHandler.ashx", image.Id, true, parameters);   
        }
    }
}
