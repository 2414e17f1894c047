/*
 * Shows a photo with a rectangle rubberband held to a fixed proportion. On the first load, the
 * rectangle is centred and spans the image's full width or full height. The client then calls Crop
 * remotely with the chosen rectangle, which crops the viewer's bitmap in place.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.WebControls;
using Dalrivex.GraphicsMill.Transforms;

namespace GraphicsMillWebCS
{
	public class PhotoCropping : Page
	{
		protected BitmapViewer BitmapViewer1;
		protected RectangleRubberband RectangleRubberband1;

      	protected override void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
		    this.Load += new System.EventHandler(this.Page_Load);
		}

		private void Page_Load(object sender, EventArgs e)
		{
            if (!Page.IsPostBack)
            {
                BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/building.jpg"));

                // The initial rectangle's height is two thirds of its width, and the same ratio is
                // given to the rubberband.
                float ratio = 2.0f / 3.0f;  //photo size proportion

                RectangleRubberband1.Ratio = ratio;

                //the rectangle seems as 
                // the bitmap displays on the client side as it will by original one
                if (BitmapViewer1.Bitmap.Height >= BitmapViewer1.Bitmap.Width * ratio)
                {
                    int height = (int)Math.Round(BitmapViewer1.Bitmap.Width * ratio);
                    RectangleRubberband1.Rectangle = new Rectangle(0,
                        (BitmapViewer1.Bitmap.Height - height) / 2,
                        BitmapViewer1.Bitmap.Width, height);
                }
                else
                {
                    int width = (int)Math.Round(BitmapViewer1.Bitmap.Height / ratio);
                    RectangleRubberband1.Rectangle = new Rectangle((BitmapViewer1.Bitmap.Width - width) / 2,
                        0, width, BitmapViewer1.Bitmap.Height);
                }
            }
		}

		[RemoteScriptingMethod]
        public void Crop(int left, int top, int width, int height)
        {
            // The rectangle arrives from the client call as four integers and is passed to Crop
            // unchanged. The crop replaces the viewer's bitmap for later requests.
            BitmapViewer1.Bitmap.Transforms.Crop(left, top, width, height, RgbColor.White);
        }
	}
}
