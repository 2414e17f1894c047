/*
 * Shows the gallery item selected on the master page in a bitmap viewer and places a centred crop
 * rubberband over it. The handler for the master's gallery-change event is attached in
 * Page_PreInit, so choosing another item reloads the viewer. On the first, non-postback load,
 * Page_Load does the same from the master's current id. Each load resets the cropped-result image
 * to a blank background and sizes the rubberband to 45% of each side of the source.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.AjaxControls;
using Dalrivex.GraphicsMill.Codecs;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Demos
{
    public partial class Crop : Page
    {
        #region Properties

        protected string Handler 
        {
            get { return "../Handlers/BitmapCropImageHandler.ashx"; }
        }

        protected string ImageId { get; private set; }        

        protected Size ThumbnailSize
        {
            get { return new Size(220, 220); }
        }
        #endregion

        #region Events
        protected void Page_PreInit(object sender, EventArgs e)
        {
            ((Main)Page.Master).GalleryItemChanged += new System.EventHandler(SelectedItemChanged);            
        }
                
        protected void Page_Load(object sender, EventArgs e)
        {
            // Display appropriate tabs
            var main = (Main)Page.Master;
            main.FileSize = FileSizeFilter.Small;
            main.ColorSpace = ColorSpaceFilter.All;
            main.ColorProfile = ColorProfileFilter.All;

            // ImageId is assigned only here and in SelectedItemChanged, so on any other postback
            // it stays null and the viewer is not reloaded.
            if (!IsPostBack)
            {
                ImageId = ((Main)Page.Master).ImageId;
                LoadImageToBitmapViewer();
            }
        }

        private void SelectedItemChanged(Object sender, EventArgs e)
        {
            ImageId = ((Main)Page.Master).ImageId;            
            LoadImageToBitmapViewer();
        }
        #endregion

        private void LoadImageToBitmapViewer()
        {            
            var imageItem = Gallery.Get(ImageId);
            this.CropBitmapViewer.SourceImageFilename = imageItem.Path;
            this.CropBitmapViewer.ZoomMode = ZoomMode.FitToBounds;

            var w = this.CropBitmapViewer.SourceImageParams.Width;
            var h = this.CropBitmapViewer.SourceImageParams.Height;

            this.CropRubberband.ResizeMode = ResizeMode.ResizeProportionally;

            // Both sides shrink by the same factor, so the rectangle keeps the image's aspect,
            // which ResizeProportionally then preserves. Example: a 1000×600 source gives 450×270,
            // and the next step puts its corner at 275,165, centring it.
            var rectWidth = Convert.ToInt32(0.45 * w);
            var rectHeight = Convert.ToInt32(0.45 * h);

            var x = Convert.ToInt32(w / 2 - rectWidth / 2);
            var y = Convert.ToInt32(h / 2 - rectHeight / 2);

            this.CropRubberband.Rectangle = new Rectangle(x, y, rectWidth, rectHeight);

            this.CroppedImage.ImageUrl = "../Images/white_bg.png";
            this.CroppedImage.ImageAlign = ImageAlign.Middle;
        }
    }
}
