using System;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Drawing;
using Dalrivex.GraphicsMill.Transforms;

namespace GraphicsMillWebCS
{
	public class SimpleImage : System.Web.UI.Page
	{
		/// <summary>
		/// Each request reloads the sample from disk, applies at most one transform named by the
		/// query string, and streams the result. A missing or unknown name matches no case, so the
		/// image is sent unchanged.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Load the test image
			using (Bitmap img = new Bitmap(Server.MapPath("TestImages/Building.jpg")))
			{
				// Retrieve transform name
				string transform = Request.QueryString["transform"];

				// apply the requested transform
				switch (transform)
				{
					case "Blur":

						// Blur image by setting blur strength value (1-32 ) 
						img.Transforms.Blur(4);

						break;

					case "DrawingString":

						using (GdiGraphics g = img.GetGdiGraphics())
						{
							// Write some text on image using non-antialiased Arial font  
							Font gdiFont = new Font("Arial", 20);
							gdiFont.Italic = true;
							gdiFont.Underline = true;
							gdiFont.Bold = true;
							gdiFont.HorizontalAlignment = HorizontalAlignment.Center;
							SolidBrush br = new SolidBrush(RgbColor.Red);

							g.DrawString("Dalrivex Graphics Mill", gdiFont, br, 150, 0);
							// The font is not in a using block, so it is released here by hand.
							gdiFont.Dispose();
						}
						break;

					case "DrawingShapes":

						// Draw some shape on image using GDI+ ( AntiAliased Graphics )  
						using (System.Drawing.Graphics gplus = img.GetGdiplusGraphics())
						{
							// Antialiasing applies only to shapes drawn after this line.
							gplus.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

							// Define pen 
							System.Drawing.Pen pen = new System.Drawing.Pen(System.Drawing.Color.Red, 3);
							// Define brush 
							System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(15, 221, 221, 255));

							// Draw Rectangle with red boundary  
							gplus.FillRectangle(brush, 10, 10, 100, 60);
							// The outline is drawn after the fill so it stays on top. The fill's
							// alpha of 15 leaves it almost transparent.
							gplus.DrawRectangle(pen, 10, 10, 100, 60);

							// Draw ellipse judt to show GDI+ overlap 
							brush.Color = System.Drawing.Color.FromArgb(200, System.Drawing.Color.Yellow);
							// The ellipse spans x 60-160 and y 40-120, overlapping the rectangle's
							// lower right corner (x 10-110, y 10-70). Its alpha of 200 lets the
							// rectangle show faintly through.
							gplus.FillEllipse(brush, 60, 40, 100, 80);

							// Set green dotted pen 
							pen.Color = System.Drawing.Color.FromArgb(100, System.Drawing.Color.Green);
							pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
							pen.Width = 2;
							// Define Polygon 
							System.Drawing.Point[] polygon = new System.Drawing.Point[] {
																new System.Drawing.Point(20,30), 
																new System.Drawing.Point(50,2),
																new System.Drawing.Point(180,30),
																new System.Drawing.Point(80,140)};
							// Draw Triangle  
							gplus.DrawPolygon(pen, polygon);

							pen.Dispose();
							brush.Dispose();
						}
						break;

					case "EdgeDetect":

						// Produce colored edge transform 
						img.Transforms.EdgeDetect(EdgeDetectMode.Color);

						break;

					case "Emboss":

						// Produce emboss with default parametes 
						img.Transforms.Emboss();

						break;

					case "MaximumFilter":

						// Produce maximum filter with kernel size 5 
						img.Transforms.MaximumFilter(5);

						break;

					case "MedianFilter":

						// Produce median filter with kernel size 5x5 
						img.Transforms.MedianFilter(5);

						break;

					case "MinimumFilter":

						// Produce minimum filter with kernel size  5x5 
						img.Transforms.MinimumFilter(5);

						break;

					case "Mosaic":

						// Perform mosaic transform with granularity 10x10 pixels 
						img.Transforms.Mosaic(10, 10);

						break;

					case "Noise":
						// Add noise with strength 20% 
						img.Transforms.AddNoise(.2F);
						break;

					// This case leaves the bitmap indexed, so the result below is sent as GIF
					// instead of JPEG.
					case "ReduceColors":
						// Set number of colors to 64 
						img.ColorManagement.PaletteEntryCount = 64;

						// Set dithering type to ordered-pattern 
						img.ColorManagement.Dithering = DitheringType.Pattern;

						// Set dithering intensity 
						img.ColorManagement.DitheringIntensity = 1;

						// Convert to 8-bit indexed image w/ 64 colors using optimized color palette and selected dithering 
						img.ColorManagement.ConvertToIndexed(8, ColorPaletteType.Optimized, null);

						break;

					// Alpha is added before Shadow and flattened onto white after it. The result
					// is then saved as JPEG, which has no alpha channel.
					case "Shadow":
						// Add alpha channel to create shadow effect 
						img.Channels.AddAlpha(1);

						// Apply shadow effect with light-gray color 
						img.Transforms.Shadow(RgbColor.LightGray, 10, 10);

						// Replace alpha channel with white color 
						img.Channels.DiscardAlpha(RgbColor.White);

						break;

					case "Sharpen":
						// Sharpen image with strength 40. 
						img.Transforms.Sharpen(40);

						break;

					case "Solarize":
						// Perfrom solarize transform 
						img.ColorAdjustment.Solarize();

						break;

					case "Spray":
						// Apply Spray filter 
						img.Transforms.Spray(20);

						break;

					case "Waddle":
						// Perfrom Waddle transform 
						img.Transforms.Waddle(10);

						break;
				}


				// Disable client caching
				Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);

				// Save result to client browser
				if (img.IsIndexed)
				{
					Response.ContentType = "image/gif";
					img.Save(Response.OutputStream, new GifEncoderOptions());
				}
				else 
				{
					Response.ContentType = "image/jpeg";
					img.Save(Response.OutputStream, new JpegEncoderOptions(100, true));
				}
			}

		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
