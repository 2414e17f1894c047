/*
 * Builds a demo page that layers a gallery image and a fixed foreground picture on a canvas
 * viewer, and points the page at one of two combine handlers. PreInit hooks the master page's
 * gallery-change event. Page_Load picks the handler and the master's upload filters from the
 * "pipeline" query string, and on the first request builds the layer with AddBackground before
 * LoadBackgroundImage fills it. LoadBackgroundImage finds its objects by the names AddBackground
 * gives them, so that order is required, and a later gallery change runs it again through
 * SelectedItemChanged.
 */
using System;
using System.IO;
using System.Web.UI;
using Dalrivex.GraphicsMill.AjaxControls.VectorObjects;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples.Demos
{
   public partial class CombineImages : Page
   {
      /// <summary>
      /// Relative URL of the combine handler, chosen in Page_Load on every request.
      /// </summary>
      protected string Handler { get; private set; }

      /// <summary>
      /// Gallery id of the current background, assigned only on the first request and on a gallery
      /// change.
      /// </summary>
      protected string ImageId { get; private set; }

      protected void Page_PreInit(object sender, EventArgs e)
      {
         Main master = (Main)Page.Master;
         // With this subscription, a gallery selection on the master reloads the background
         // through SelectedItemChanged.
         master.GalleryItemChanged += SelectedItemChanged;
      }

      protected void Page_Load(object sender, EventArgs e)
      {
         Main master = (Main)Page.Master;
         master.ColorProfile = ColorProfileFilter.All;

         // Without a pipeline parameter, the bitmap handler is used and uploads are held to the
         // small size limit in any known color space; with it, any size is allowed but only RGB.
         if (string.IsNullOrEmpty(Request.QueryString["pipeline"]))
         {
            Handler = "../Handlers/BitmapCombineHandler.ashx";
            master.FileSize = FileSizeFilter.Small;
            master.ColorSpace = ColorSpaceFilter.All;
         }
         else
         {
            Handler = "../Handlers/PipelineCombineHandler.ashx";
            master.FileSize = FileSizeFilter.All;
            master.ColorSpace = ColorSpaceFilter.Rgb;
         }

         if (!IsPostBack)
         {
            ImageId = ((Main)Page.Master).ImageId;
            // Runs only on the first request, and must come before LoadBackgroundImage, which
            // looks up the layer and objects added here by name.
            AddBackground();
            LoadBackgroundImage();
         }
      }

      private void SelectedItemChanged(object sender, EventArgs e)
      {
         ImageId = ((Main)Page.Master).ImageId;
         LoadBackgroundImage();
      }

      private void AddBackground()
      {
         Canvas canvas = CombineCanvasViewer.Canvas;

         // A locked white 551 by 400 rectangle, then an empty locked placeholder named
         // BackgroundImage that LoadBackgroundImage fills.
         RectangleVObject outerRect = new RectangleVObject( 0, 0, 551, 400 );
         outerRect.FillColor = System.Drawing.Color.White;
         outerRect.BorderWidth = 0;
         outerRect.Locked = true;

         Layer backgroundLayer = new Layer();
         backgroundLayer.Name = "Background";

         ImageVObject background = new ImageVObject();
         background.Name = "BackgroundImage";
         background.Locked = true;

         backgroundLayer.VObjects.Add( outerRect );
         backgroundLayer.VObjects.Add( background );

         canvas.Layers.Add( backgroundLayer );

         ImageVObject image = new ImageVObject( new FileInfo( MapPath( "../Images/combine_image.png" ) ) );
         image.Name = "ForegroundImage";
         // The foreground may be resized only proportionally.
         image.Permissions.AllowArbitraryResize = false;
         image.Permissions.AllowProportionalResize = true;

         backgroundLayer.VObjects.Add( image );
      }

      private void LoadBackgroundImage()
      {
         GalleryItem item = Gallery.Get( ImageId );

         Canvas canvas = CombineCanvasViewer.Canvas;
         canvas.PreviewColorManagementEnabled = true;

         VObjectCollection vObjects = canvas.Layers.GetByName( "Background" ).VObjects;
         ImageVObject background = (ImageVObject)vObjects.GetVObjectsByName("BackgroundImage")[0];

         background.Width = canvas.WorkspaceWidth;
         background.Height = canvas.WorkspaceHeight;
         background.LoadImage( new FileInfo( item.Path ), false, true );

         // Ratio of displayed width to pixel width. For example, a 1000 px bitmap shown 500 wide
         // gives 0.5, and the foreground below is scaled by the same factor.
         float scaleFactor = background.Width / background.Bitmap.Width;
         // Centers the background in the workspace. For example, a 551 wide workspace and a 500
         // wide background put X at 25.5.
         background.Location = new Dalrivex.GraphicsMill.AjaxControls.VectorObjects.Math.PointF(
            ( canvas.WorkspaceWidth - background.Width ) / 2, ( canvas.WorkspaceHeight - background.Height ) / 2 );

         ImageVObject image = (ImageVObject)vObjects.GetVObjectsByName( "ForegroundImage" )[0];
         image.Width = image.Bitmap.Width * scaleFactor;
         image.Height = image.Bitmap.Height * scaleFactor;

         // Places the foreground near the background's top-right corner. With the background
         // centered at (275.5, 200), a size of 500 by 400 and a 100 by 50 image, X is
         // 275.5+250-50-20 = 455.5 and Y is 200-200+50+20 = 70. The vertical offset uses the image
         // width.
         float centerX = background.Rectangle.CenterX + background.Width / 2 - image.Width / 2 - 20;
         float centerY = background.Rectangle.CenterY - background.Height / 2 + image.Width / 2 + 20;

         image.Rectangle = new Dalrivex.GraphicsMill.AjaxControls.VectorObjects.Math.RotatedRectangleF( centerX, centerY, image.Width, image.Height, 0 );
      }
   }
}
