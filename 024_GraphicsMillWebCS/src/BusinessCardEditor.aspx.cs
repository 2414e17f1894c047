/*
 * Renders a business card from a layered PSD template, replacing the text of named layers with the
 * values of six form fields. The first request fills the viewer using the fields' initial values.
 * After that, the client calls Refresh remotely, which reads the posted fields and rasterizes the
 * whole template again from scratch. RasterizePsd draws the frames in file order onto the
 * background bitmap and substitutes content only for layers whose name is a key of the supplied
 * table.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.WebControls;
using Dalrivex.GraphicsMill.Transforms;
using Dalrivex.GraphicsMill.Drawing;
using System.Collections;

namespace GraphicsMillWebCS
{
	public class BusinessCardEditor : Page
	{
		protected BitmapViewer BitmapViewer1;
		protected HtmlInputText TextFullName;
		protected HtmlInputText TextPosition;
		protected HtmlInputText TextPhoneFax;
		protected HtmlInputText TextMobile;
		protected HtmlInputText TextEmail;
		protected HtmlInputText TextWebsite;

	    protected override void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
            this.Load += new System.EventHandler(this.Page_Load);
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
            // Handle layout first load
            if (!Page.IsPostBack)
            {
                // The keys must match the PSD layer names exactly, because RasterizePsd looks each
                // layer up by its name.
                Hashtable updatedLayers = new Hashtable();
                updatedLayers.Add("FullName", TextFullName.Value);
                updatedLayers.Add("Position", TextPosition.Value);
                updatedLayers.Add("PhoneFax", TextPhoneFax.Value);
                updatedLayers.Add("Mobile", TextMobile.Value);
                updatedLayers.Add("Email", TextEmail.Value);
                updatedLayers.Add("Website", TextWebsite.Value);
                string path = Server.MapPath("TestImages/BusinessCard.psd");
                BitmapViewer1.Bitmap = RasterizePsd(path, updatedLayers);
            }
		}

		/// <summary>
		/// This method is invoked as a remote call from the client, so the fields are read from the
		/// raw posted form by their control names.
		/// </summary>
		[RemoteScriptingMethod]
        public void Refresh()
        {
            // Get data from form
            Hashtable data = new Hashtable();
            // A field missing from the post yields null, and a null entry makes RasterizePsd draw
            // that layer's original content unchanged.
            data.Add("FullName", Request.Form["TextFullName"]);
            data.Add("Position", Request.Form["TextPosition"]);
            data.Add("PhoneFax", Request.Form["TextPhoneFax"]);
            data.Add("Mobile", Request.Form["TextMobile"]);
            data.Add("Email", Request.Form["TextEmail"]);
            data.Add("Website", Request.Form["TextWebsite"]);           
            
            // Rasterize layout with data specified
            string path = Server.MapPath("TestImages/BusinessCard.psd");
            BitmapViewer1.Bitmap = RasterizePsd(path, data);
        }

        public static Dalrivex.GraphicsMill.Bitmap RasterizePsd(string inputFilename, Hashtable updatedLayers)
        {
            // Open PSD for reading
            AdvancedPsdReader reader = new AdvancedPsdReader(inputFilename);

            // Create bitmap which will be used for rasterization
            Dalrivex.GraphicsMill.Bitmap outputBitmap = new Dalrivex.GraphicsMill.Bitmap();

            AdvancedPsdFrame layer;

            // Backgound layer should have index 1 in Photoshop layers palette
            layer = (AdvancedPsdFrame)reader.LoadFrame(1);
            // The background frame's pixels become the output bitmap, and every later layer is
            // drawn onto it.
            layer.GetBitmap(outputBitmap);
            layer.Dispose();

            // Discard alpha channel because some Photoshop layer recordings 
            // can update only alpha channel
            outputBitmap.Channels.DiscardAlpha(RgbColor.White);
         
            Dalrivex.GraphicsMill.Bitmap layerBitmap = new Dalrivex.GraphicsMill.Bitmap();

            // Iterate over layers and rasterize them
            for (int i = 2; i < reader.FrameCount; i++)
            {
                // Frames from 2 up to FrameCount - 1 are loaded in order, so later frames land on
                // top of earlier ones. Frame 0 is never read.
                layer = (AdvancedPsdFrame)reader.LoadFrame(i);

                // Skip adjustment layers since AdvancedPsdReader does not support them			
                if (layer.Type != PsdFrameType.AdjustmentLayer)
                {
                    // Apply user defined text to layer
                    bool layerUpdated = updatedLayers[layer.Name] != null;

                    // Handle text layers specific
                    if (layerUpdated && layer.Type == PsdFrameType.TextLayer)
                    {
                        AdvancedPsdTextFrame textLayer = (AdvancedPsdTextFrame)layer;
                        // The original text's black-box top is subtracted from the layer's top so
                        // the new string sits where the template's glyphs did. For example, a
                        // layer top of 120 and a black-box top of 8 give y = 112.
                        float top = textLayer.Top - textLayer.Font.GetBlackBox(textLayer.Text.Trim()).Top;
                        GdiGraphics graphics = outputBitmap.GetGdiGraphics();
                        graphics.DrawString((string)updatedLayers[layer.Name], 
                            textLayer.Font, textLayer.TextBrush, textLayer.Left, top);
                        graphics.Dispose();
                    }
                    // Other types of layers
                    else if (layerUpdated)
                    {
                        // Draw custom bitmap on it
                        ((Dalrivex.GraphicsMill.Bitmap)updatedLayers[layer.Name]).Draw(outputBitmap,
                            layer.Left, layer.Top, layer.Width, 0, CombineMode.Copy, 1f, InterpolationMode.HighSpeed);
                    }
                    else
                    {                       
                        // Optimization: get layer's data directly into layerBitmpap to avoid memory reallocation
                        layer.GetBitmap(layerBitmap);
                        // Plain layers are alpha-blended at full opacity at their PSD offsets onto
                        // the output built so far.
                        layerBitmap.Draw(outputBitmap, layer.Left, layer.Top, 0, 0, CombineMode.Alpha, 1f, InterpolationMode.HighSpeed);
                    }                    
                }

                // Each frame is disposed on every iteration, whichever branch ran, including
                // skipped adjustment layers.
                layer.Dispose();
            }

            layerBitmap.Dispose();
            
            reader.Close();

            // The reader and the scratch bitmap are released first. The returned bitmap belongs to
            // the caller, who here gives it to the viewer.
            return outputBitmap;
        }
	}
}
