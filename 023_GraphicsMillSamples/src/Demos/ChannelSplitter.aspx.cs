/*
 * Shows a selected gallery image beside one thumbnail per color channel. ExtractChannels reads the
 * file's pixel format and fills ImageChannels with a label and a channel number for each channel.
 * It then points SplittingImage at a resized preview and writes a thumbnail list into
 * ChannelImageArea, whose images and links come from the channel handler. It runs from Page_Load
 * on the first request, from SelectedItemChanged when the master reports a new image, and from
 * Page_PreRender when neither filled the map. ImageId is not kept between requests, so each of
 * these paths rereads it from the master.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Web.UI;
using GraphicsMillSamples.Tools;
using Dalrivex.GraphicsMill.Codecs;
using System.Web;

namespace GraphicsMillSamples.Demos
{
    public partial class ChannelSplitter : Page
    {
        #region Properties

        /// <summary>
        /// Relative URL of the handler that returns a single channel; both the small and the large
        /// channel images are requested from it.
        /// </summary>
        protected string Handler
        {
            get
            {
                return "../Handlers/PipelineExtractChannelHandler.ashx";
            }
        }

        /// <summary>
        /// Id of the currently selected image
        /// </summary>
        protected string ImageId { get; private set; }

        protected Size ChannelThumbnailSize
        {
            get
            {
                return new Size(120, 120);
            }
        }

        protected Size ImageThumbnailSize
        {
            get
            {
                return new Size(280, 280);
            }
        }

        /// <summary>
        /// Maps each label to its channel number for the current image and is rebuilt on each
        /// request. The label is shown and also used as the CSS color, and the number is sent as
        /// the channel parameter. Insertion order is the order of the thumbnails.
        /// </summary>
        public Dictionary<string, int> ImageChannels = new Dictionary<string, int>();
        #endregion

        #region Event handling

        /// <summary>
        /// Subscribing in PreInit puts the handler in place before the master raises
        /// GalleryItemChanged, whether from the dropdown change event or from an upload in its
        /// Page_Load.
        /// </summary>
        protected void Page_PreInit(object sender, EventArgs e)
        {
            // Subscribe to the ImageChanged event
            ((Main)Page.Master).GalleryItemChanged += SelectedItemChanged;
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Main master = (Main)Page.Master;
            // The master's Page_Load reads these filters when it validates an upload; a content
            // page's Load runs before its master's, so they are set in time.
            master.FileSize = FileSizeFilter.All;
            master.ColorSpace = ColorSpaceFilter.All;
            master.ColorProfile = ColorProfileFilter.All;

            // On a postback the master has not yet read the dropdown at this point, so its ImageId
            // still holds the first gallery item; postbacks are left to SelectedItemChanged or
            // Page_PreRender.
            if (!IsPostBack)
            {
                ImageId = ((Main)Page.Master).ImageId;
                ExtractChannels();
            }
        }

        /// <summary>
        /// After a postback that keeps the picture, its channels are read again for the download link.
        /// </summary>
        protected void Page_PreRender(object sender, EventArgs e)
        {
            // An empty map means nothing was extracted in this request, e.g. a postback that did
            // not change the image; by PreRender the master's Page_Load has set ImageId from the
            // dropdown. An image with none of the checked color spaces and no alpha also leaves
            // the map empty, so it is read once more here and adds nothing.
            if (ImageChannels.Count == 0)
            {
                ImageId = ((Main)Page.Master).ImageId;
                ExtractChannels();
            }
        }

        /// <summary>
        /// This even handler get's called when the selected image changed
        /// </summary>
        private void SelectedItemChanged(object sender, EventArgs e)
        {
            ImageId = ((Main) Page.Master).ImageId;

            ExtractChannels();
        }

        #endregion

        #region Private methods

        private void ExtractChannels()
        {
            // The whole-image preview is served by the resize handler at 280 by 280.
            GalleryItem item = Gallery.Get(ImageId);

            string handlerUrl = "~/Handlers/BitmapResizeHandler.ashx";
            Dictionary<string, string> imageParameters = new Dictionary<string, string>() {
                {"width", ImageThumbnailSize.Width.ToString()}, 
                { "height", ImageThumbnailSize.Height.ToString()}
            };
            SplittingImage.ImageUrl = Utils.MakeImageUrl(handlerUrl, item.Id, true, imageParameters);

            // Read image channels
            using (var reader = ImageReader.Create(item.Path))
            {
                // The checks are separate, but a file has one color space, so at most one of the
                // first three blocks adds entries, and Alpha may be added on top, e.g. an RGB file
                // with alpha gives Red, Green, Blue, Alpha.
                if (reader.PixelFormat.ColorSpace == Dalrivex.GraphicsMill.ColorSpace.Rgb)
                {
                    ImageChannels.Add("Red", 2);
                    ImageChannels.Add("Green", 1);
                    ImageChannels.Add("Blue", 0);
                }

                if (reader.PixelFormat.ColorSpace == Dalrivex.GraphicsMill.ColorSpace.Cmyk)
                {
                    ImageChannels.Add("Cyan", 3);
                    ImageChannels.Add("Magenta", 2);
                    ImageChannels.Add("Yellow", 1);
                    ImageChannels.Add("Black", 0);
                }

                if (reader.PixelFormat.ColorSpace == Dalrivex.GraphicsMill.ColorSpace.Lab)
                {
                    ImageChannels.Add("Lightness", 0);
                }

                if (reader.PixelFormat.HasAlpha)
                {
                    // Alpha is sent as channel -1.
                    ImageChannels.Add("Alpha", -1);
                }
            }

            var channelsList = new StringBuilder();
            channelsList.Append("<ul class=\"thumb-wrap\">");

            foreach (var ch in ImageChannels)
            {
                // Small image for the list item, requested at 120 by 120.
                var imageUrlParameters = new Dictionary<string, string>()
                                             {
                                                 {"channel", ch.Value.ToString()},
                                                 {"thumbWidth", ChannelThumbnailSize.Width.ToString()},
                                                 {"thumbHeight", ChannelThumbnailSize.Height.ToString()}
                                             };
                var urlSmall = Utils.MakeImageUrl(Handler, item.Id, true, imageUrlParameters);

                // Larger view opened by the link, requested at 800 by 600.
                var imgUrlParams = new Dictionary<string, string>()
                                             {
                                                 {"channel", ch.Value.ToString()},
                                                 {"thumbWidth", "800"},
                                                 {"thumbHeight", "600"}
                                             };
                var imgUrl = Utils.MakeImageUrl(Handler, item.Id, true, imgUrlParams);

                channelsList.Append("<li><div><a class=\"fancybox\" target=\"_blank\" href=\"" + imgUrl + "\"><span class=\"wr-img\"><span></span>");

                channelsList.Append("<img src=\"" + urlSmall + "\">");

                // The lowercased label becomes the inline CSS color, e.g. Cyan gives color: cyan.
                channelsList.Append("</span><span class=\"channel-name\" style=\"color: " + ch.Key.ToLower() + ";\">" + ch.Key + "</span></a></div></li>");
            }

            channelsList.Append("</ul>");
            ChannelImageArea.InnerHtml = channelsList.ToString();
        }

        #endregion
    }
}
