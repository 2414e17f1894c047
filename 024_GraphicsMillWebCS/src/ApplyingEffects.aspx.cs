/*
 * Runs an image-effects page in which a viewer control holds the working bitmap across postbacks,
 * and each dropdown's change handler changes that bitmap or a viewer setting directly. Loading a
 * new image or converting its color space can change the pixel format, so both paths rebuild the
 * transform list. The rebuilt list offers only the transforms whose IsPixelFormatSupported accepts
 * the current format, plus the two drawing entries. A chosen transform runs in place on the
 * viewer's bitmap, so effects stack until a new source image is loaded. The source, zoom and
 * transform dropdowns snap back to their first item after acting, so they behave like one-shot
 * command menus.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Transforms;
using Dalrivex.GraphicsMill.Drawing;

namespace GraphicsMillWebCS
{
	public class ApplyingEffects : Page
	{
		/// <summary>
		/// Every handler reads and writes BitmapViewer1.Bitmap directly and keeps no copy of its
		/// own, so this control's bitmap is the only image state on the page.
		/// </summary>
		protected Dalrivex.GraphicsMill.WebControls.BitmapViewer BitmapViewer1;
		protected DropDownList DropDownListSource;
		protected DropDownList DropDownListZoom;
		protected DropDownList DropDownListNavigator;
		protected DropDownList DropDownListRubberband;
		protected DropDownList DropDownListColorSpace;
		protected DropDownList DropDownListTransform;
		protected Dalrivex.GraphicsMill.WebControls.RectangleRubberband RectangleRubberband1;
		/// <summary>
		/// The navigator and rubberband controls are never called here; the viewer's Navigator and
		/// Rubberband properties take their IDs to choose which one is active.
		/// </summary>
		protected Dalrivex.GraphicsMill.WebControls.PanNavigator PanNavigator1;
		protected Dalrivex.GraphicsMill.WebControls.ZoomInNavigator ZoomInNavigator1;
		protected Dalrivex.GraphicsMill.WebControls.ZoomOutNavigator ZoomOutNavigator1;
		protected Dalrivex.GraphicsMill.WebControls.ZoomRectangleNavigator ZoomRectangleNavigator1;

		/// <summary>
		/// Handlers are attached before base.OnInit, so they are already in place when the Load and
		/// change events of this request are raised.
		/// </summary>
		protected override void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		/// <summary>
		/// On a postback ASP.NET raises the change events after Load, so each handler below sees
		/// the bitmap as it stood at the start of the request.
		/// </summary>
		private void InitializeComponent()
		{
			this.DropDownListSource.SelectedIndexChanged +=
                new System.EventHandler(this.DropDownListSource_SelectedIndexChanged);
            this.DropDownListZoom.SelectedIndexChanged +=
                new System.EventHandler(this.DropDownListZoom_SelectedIndexChanged);
            this.DropDownListNavigator.SelectedIndexChanged +=
                new System.EventHandler(this.DropDownListNavigator_SelectedIndexChanged);
            this.DropDownListRubberband.SelectedIndexChanged +=
                new System.EventHandler(this.DropDownListRubberband_SelectedIndexChanged);
            this.DropDownListColorSpace.SelectedIndexChanged +=
                new System.EventHandler(this.DropDownListColorSpace_SelectedIndexChanged);
            this.DropDownListTransform.SelectedIndexChanged +=
                new System.EventHandler(this.DropDownListTransform_SelectedIndexChanged);
            this.Load += new System.EventHandler(this.Page_Load);
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
			// Only the first request loads the default image and builds the transform list.
			// Postbacks repeat neither, so the handlers act on the bitmap the viewer carries into
			// the request.
			if (!Page.IsPostBack)
			{
			    BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/building.jpg"));
                // The list depends on the loaded image's pixel format, so it can only be built
                // after the load.
                PopulateTransformList();
			}
		}

        //---# Process Events
        protected void DropDownListSource_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedValue is taken as a file name under TestImages. Loading it replaces the
            // current bitmap and drops every effect applied so far.
            BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/" + DropDownListSource.SelectedValue));
            // Going back to the first item lets the same source be picked again later, because
            // SelectedIndexChanged is raised only when the selection differs from the previous
            // one.
            DropDownListSource.SelectedIndex = 0;       
            // The new image has not been converted, so the color space selector is reset to its
            // first entry as well.
            DropDownListColorSpace.SelectedIndex = 0;
            // A different image can have a different pixel format, which changes which transforms
            // are offered.
            PopulateTransformList();
        }

        protected void DropDownListZoom_SelectedIndexChanged(object sender, EventArgs e)
        {
            // With a fixed en-us culture, a value such as 0.5 parses the same way whatever the
            // server's current culture is.
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("en-us");
            BitmapViewer1.Zoom = float.Parse(DropDownListZoom.SelectedValue, culture);
            // The reset lets the same zoom level be chosen again, for example after navigators
            // have changed the zoom.
            DropDownListZoom.SelectedIndex = 0;
        }

        protected void DropDownListNavigator_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Any value other than the four named ones clears the navigator by assigning an empty
            // ID.
            switch (DropDownListNavigator.SelectedValue)
            {
                case "Pan":
                    BitmapViewer1.Navigator = PanNavigator1.ID;
                    break;
                case "ZoomIn":
                    BitmapViewer1.Navigator = ZoomInNavigator1.ID;
                    break;
                case "ZoomOut":
                    BitmapViewer1.Navigator = ZoomOutNavigator1.ID;
                    break;
                case "ZoomRectangle":
                    BitmapViewer1.Navigator = ZoomRectangleNavigator1.ID;
                    break;
                default:
                    BitmapViewer1.Navigator = "";
                    break;
            }
        }

        protected void DropDownListRubberband_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only "Rectangle" turns the rubberband on. Every other value clears it with an empty
            // ID.
            switch (DropDownListRubberband.SelectedValue)
            {
                case "Rectangle":
                    BitmapViewer1.Rubberband = RectangleRubberband1.ID;
                    break;
                default:
                    BitmapViewer1.Rubberband = "";
                    break;
            }
        }

        protected void DropDownListColorSpace_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Conversions act in place on the current bitmap. An unrecognised value converts
            // nothing, but the list below is still rebuilt.
            switch (DropDownListColorSpace.SelectedValue)
            {
                case "RGB":
                    BitmapViewer1.Bitmap.ColorManagement.ConvertToContinuous(ColorSpace.Rgb,
                        false, false);
                    break;
                case "Indexed":
                    // The palette size and dithering settings are assigned first and
                    // ConvertToIndexed is called last, so the conversion runs with these settings
                    // already in place.
                    BitmapViewer1.Bitmap.ColorManagement.PaletteEntryCount = 64;
                    BitmapViewer1.Bitmap.ColorManagement.Dithering = DitheringType.Color;
                    BitmapViewer1.Bitmap.ColorManagement.DitheringIntensity = 1;
                    BitmapViewer1.Bitmap.ColorManagement.ConvertToIndexed(8, ColorPaletteType.Optimal, null);
                    break;
                case "GrayScale":
                    BitmapViewer1.Bitmap.ColorManagement.ConvertToContinuous(ColorSpace.Grayscale,
                        false, false);
                    break;
            }
            // A conversion can bring transforms into the list or remove them, so the list is
            // rebuilt after every color space choice.
            PopulateTransformList();
        }

        protected void DropDownListTransform_SelectedIndexChanged(object sender, EventArgs e)
        {
            // handle transform's requests
            switch (DropDownListTransform.SelectedValue)
            {
                case "Blur":
                    // Each case runs its effect with fixed parameters, changing the viewer's
                    // bitmap in place and on top of any earlier effects.
                    BitmapViewer1.Bitmap.Transforms.Blur(4);
                    break;
                case "DrawingString":
                    // The text goes through the library's GDI graphics, and the two using blocks
                    // release the font and the graphics after the single draw call.
                    using (GdiGraphics gdiGraphics = BitmapViewer1.Bitmap.GetGdiGraphics())
                    {
                        using (Dalrivex.GraphicsMill.Drawing.Font drawingFont = new Dalrivex.GraphicsMill.Drawing.Font(
                                                               "Arial",
                                                               20))
                        {
                            drawingFont.Italic = true;
                            drawingFont.Underline = true;
                            drawingFont.Bold = true;
                            drawingFont.HorizontalAlignment = HorizontalAlignment.Right;

                            Dalrivex.GraphicsMill.Drawing.SolidBrush brush = new Dalrivex.GraphicsMill.Drawing.SolidBrush(RgbColor.Red);
                            // The font is set to right horizontal alignment before the draw, and
                            // the string is drawn in red at (150, 0).
                            gdiGraphics.DrawString("Dalrivex Graphics Mill", drawingFont, brush, 150, 0);
                        }
                    }
                    break;

                case "DrawingShapes":
                    // Only 32-bit ARGB bitmaps take the GDI+ path, with antialiasing and
                    // translucent colors. Every other format uses the library's GDI graphics with
                    // opaque colors.
                    if (BitmapViewer1.Bitmap.PixelFormat == PixelFormat.Format32bppArgb)
                    {
                        using (System.Drawing.Graphics graphics = BitmapViewer1.Bitmap.GetGdiplusGraphics())
                        {
                            graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

                            System.Drawing.Pen pen = new System.Drawing.Pen(System.Drawing.Color.Red, 3);
                            System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 221, 221, 255));

                            graphics.FillRectangle(brush, 10, 10, 100, 60);
                            graphics.DrawRectangle(pen, 10, 10, 100, 60);

                            // GDI+ alpha runs from 0 to 255. Alpha 200 leaves the yellow ellipse
                            // partly see-through over the rectangle drawn before it, and the green
                            // outline below uses a fainter 100.
                            brush.Color = System.Drawing.Color.FromArgb(200, System.Drawing.Color.Yellow);
                            graphics.FillEllipse(brush, 60, 40, 100, 80);

                            pen.Color = System.Drawing.Color.FromArgb(100, System.Drawing.Color.Green);
                            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
                            pen.Width = 2;
                            // The polygon points match those in the GDI branch, so both paths draw
                            // the same shapes at the same coordinates.
                            Point[] points = { new Point(20, 30), new Point(50, 2), new Point(180, 30), new Point(80, 140) };
                            graphics.DrawPolygon(pen, points);

                            // The pen and brush are disposed while still inside the graphics
                            // block, before the graphics object itself is released.
                            pen.Dispose();
                            brush.Dispose();
                        }
                    }
                    else
                    {
                        // This path draws the same rectangle, ellipse and polygon in opaque red,
                        // yellow and green, with a 1-pixel dotted outline and no smoothing
                        // setting.
                        using (GdiGraphics drawingGraphics = BitmapViewer1.Bitmap.GetGdiGraphics())
                        {
                            Dalrivex.GraphicsMill.Drawing.Pen pen = new Dalrivex.GraphicsMill.Drawing.Pen(RgbColor.Red, 3);
                            Dalrivex.GraphicsMill.Drawing.SolidBrush brush = new Dalrivex.GraphicsMill.Drawing.SolidBrush(Dalrivex.GraphicsMill.Color.FromRgb(221, 221, 255));

                            drawingGraphics.FillRectangle(brush, 10, 10, 100, 60);
                            drawingGraphics.DrawRectangle(pen, 10, 10, 100, 60);

                            brush.Color = RgbColor.Yellow;
                            drawingGraphics.FillEllipse(brush, 60, 40, 100, 80);

                            pen.Color = RgbColor.Green;
                            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
                            pen.Width = 1;
                            Point[] points = { new Point(20, 30), new Point(50, 2), new Point(180, 30), new Point(80, 140) };
                            drawingGraphics.DrawPolygon(pen, points);
                        }
                    }
                    break;

                case "EdgeDetect":
                    BitmapViewer1.Bitmap.Transforms.EdgeDetect(EdgeDetectMode.Darkest);
                    break;
                case "Emboss":
                    BitmapViewer1.Bitmap.Transforms.Emboss();
                    break;
                case "MaximumFilter":
                    BitmapViewer1.Bitmap.Transforms.MaximumFilter(5);
                    break;
                case "MedianFilter":
                    BitmapViewer1.Bitmap.Transforms.MedianFilter(5);
                    break;
                case "MinimumFilter":
                    BitmapViewer1.Bitmap.Transforms.MinimumFilter(5);
                    break;
                case "Mosaic":
                    BitmapViewer1.Bitmap.Transforms.Mosaic(10, 10);
                    break;
                case "Noise":
                    BitmapViewer1.Bitmap.Transforms.AddNoise(0.2f);
                    break;
                case "Shadow":
                    // Shadow is applied to a bitmap that has been given an alpha channel. The
                    // alpha is then flattened onto white, so the result again has no alpha
                    // channel.
                    BitmapViewer1.Bitmap.Channels.AddAlpha(1);
                    BitmapViewer1.Bitmap.Transforms.Shadow(RgbColor.LightGray, 10, 10);
                    BitmapViewer1.Bitmap.Channels.DiscardAlpha(RgbColor.White);
                    break;
                case "Sharpen":
                    BitmapViewer1.Bitmap.Transforms.Sharpen(40);
                    break;
                case "Solarize":
                    BitmapViewer1.Bitmap.ColorAdjustment.Solarize();
                    break;
                case "Spray":
                    BitmapViewer1.Bitmap.Transforms.Spray(20);
                    break;
                case "Waddle":
                    BitmapViewer1.Bitmap.Transforms.Waddle(10);
                    break;
            }
            // Resetting lets the same transform be chosen again to apply it once more.
            DropDownListTransform.SelectedIndex = 0;
        }

        //---# Supplemental methods
        private void PopulateTransformList()
        {
            // The pixel format is read once. Each transform object below is created only to ask
            // IsPixelFormatSupported, and its using block disposes it right after.
            PixelFormat bitmapPixelFormat = BitmapViewer1.Bitmap.PixelFormat;
            // Clearing first means the rebuilt list always starts with the prompt item, whose
            // empty value the transform handler ignores.
            DropDownListTransform.Items.Clear();
            DropDownListTransform.Items.Add(new ListItem("[Select to apply]", ""));

            // Blur
            using (Blur blur = new Blur())
            {
                if (blur.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Blur", "Blur"));
            }

            // The two drawing entries skip the format check, because the handler has a drawing
            // path for every pixel format.
            DropDownListTransform.Items.Add(new ListItem("Drawing string", "DrawingString"));
            DropDownListTransform.Items.Add(new ListItem("Drawing shapes", "DrawingShapes"));

            // EdgeDetect
            using (EdgeDetect edgeDetect = new EdgeDetect())
            {
                if (edgeDetect.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Edge detect", "EdgeDetect"));
            }

            // Emboss
            using (Emboss emboss = new Emboss())
            {
                if (emboss.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Emboss", "Emboss"));
            }

            // MaximumFilter
            using (MaximumFilter maximumFilter = new MaximumFilter())
            {
                if (maximumFilter.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Maximum filter", "MaximumFilter"));
            }

            // MedianFilter
            using (MedianFilter medianFilter = new MedianFilter())
            {
                if (medianFilter.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Median filter", "MedianFilter"));
            }

            // MinimumFilter
            using (MinimumFilter minimumFilter = new MinimumFilter())
            {
                if (minimumFilter.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Minimum filter", "MinimumFilter"));
            }

            // Mosaic
            using (Mosaic mosaic = new Mosaic())
            {
                if (mosaic.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Mosaic", "Mosaic"));
            }

            // AddNoise
            using (AddNoise addNoise = new AddNoise())
            {
                if (addNoise.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Noise", "Noise"));
            }

            // Shadow
            using (Shadow shadow = new Shadow())
            {
                if (shadow.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Shadow", "Shadow"));
            }

            // Sharpen
            using (Sharpen sharpen = new Sharpen())
            {
                if (sharpen.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Sharpen", "Sharpen"));
            }

            // Solarize
            using (Solarize solarize = new Solarize())
            {
                if (solarize.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Solarize", "Solarize"));
            }

            // Spray
            using (Spray spray = new Spray())
            {
                if (spray.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Spray", "Spray"));
            }

            // Waddle
            using (Waddle waddle = new Waddle())
            {
                // The order of these checks sets the order in which the transforms appear in the
                // dropdown.
                if (waddle.IsPixelFormatSupported(bitmapPixelFormat))
                    DropDownListTransform.Items.Add(new ListItem("Waddle", "Waddle"));
            }

        }

        
	}
}
