/*
 * Shows the frames of a multi-page TIFF in a web viewer. On the first request it reads every frame
 * once, saves a JPEG thumbnail of each into a public file cache, and binds the thumbnail rows to
 * the repeater and the frame numbers to the selector. It then shows frame 0 through LoadFrame.
 * That method is also exposed for remote scripting, so later frame switches reopen the file and
 * replace the viewer's bitmap.
 */
using System;
using System.Data;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.WebControls;

namespace GraphicsMillWebCS
{
	public class TiffViewer : System.Web.UI.Page
	{
		#region Web controls

		protected System.Web.UI.WebControls.Repeater ThumbnailRepeater;
		protected Dalrivex.GraphicsMill.WebControls.BitmapViewer BitmapViewer1;
		protected Dalrivex.GraphicsMill.WebControls.RectangleRubberband RectangleRubberband1;
		protected Dalrivex.GraphicsMill.WebControls.PanNavigator PanNavigator1;
		protected Dalrivex.GraphicsMill.WebControls.ZoomInNavigator ZoomInNavigator1;
		protected Dalrivex.GraphicsMill.WebControls.ZoomOutNavigator ZoomOutNavigator1;
		protected Dalrivex.GraphicsMill.WebControls.ZoomRectangleNavigator ZoomRectangleNavigator1;
		protected System.Web.UI.HtmlControls.HtmlSelect SelectFrame;

		#endregion

		#region Private and Protected Members

		private const int thumbnailSize = 150;
		/// <summary>
		/// Set only on the initial request; on postbacks and remote calls it stays zero.
		/// </summary>
		protected int frameCount;
		string filePath;

		#endregion

		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
			this.Init += new System.EventHandler(this.TiffViewer_Init);
		}

		private void TiffViewer_Init(object sender, System.EventArgs e)
		{
			// The Init handler runs before Load, so filePath is ready both for Page_Load and for
			// remote LoadFrame calls.
			filePath = Server.MapPath("TestImages/Fax.tif");
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
			if (!Page.IsPostBack)
			{
				DataTable dtThumbs=new DataTable();
				dtThumbs.Columns.Add("ID",System.Type.GetType("System.String"));
				dtThumbs.Columns.Add("Path",System.Type.GetType("System.String"));
				dtThumbs.Columns.Add("Width",typeof(int));
				dtThumbs.Columns.Add("Height",System.Type.GetType("System.Int32"));
				dtThumbs.Columns.Add("CssClass",System.Type.GetType("System.String"));

				FileCache imageCache = FileCache.GetInstance();
				
				using (TiffReader reader = new TiffReader(filePath))
				{
					int i = 0;
					frameCount = reader.FrameCount;
					foreach(TiffFrame frame in reader)
					{
						using (Bitmap thumb = new Bitmap())
						{
							frame.GetThumbnail(thumb, thumbnailSize, thumbnailSize);

							string cssClass;
							// The first thumbnail is marked selected to match SelectedIndex 0 and
							// the LoadFrame(0) call below.
							if (i == 0)
								cssClass = "ThumbnailSelected";
							else
								cssClass = "Thumbnail";

							// The absolute cache path is used to write the file; the relative path
							// goes into the row so the repeater can link to it.
							string cacheFile = imageCache.GetPublicTempFileName(".jpg");
							thumb.Save(imageCache.GetAbsolutePublicCachePath(cacheFile), new JpegEncoderOptions(70, false));

							object[] row = { i, imageCache.GetRelativePublicCachePath(cacheFile), thumb.Width, thumb.Height, cssClass };
							dtThumbs.Rows.Add(row);

							// Text is one-based and value zero-based; the third frame shows "3"
							// with value "2".
							SelectFrame.Items.Add(new System.Web.UI.WebControls.ListItem((i + 1).ToString(), i.ToString()));

							i++;
							frame.Dispose();
						}
					}
				}

				if (frameCount > 0)
					SelectFrame.SelectedIndex = 0;

				ThumbnailRepeater.DataSource = dtThumbs;
				ThumbnailRepeater.DataBind();

				LoadFrame(0);
			}
		}


		[RemoteScriptingMethod]
		public void LoadFrame(int index)
		{
			// The reader is opened per call, and the chosen frame is decoded straight into the
			// viewer's bitmap.
			using (TiffReader reader = new TiffReader(filePath))
			{
				using (IFrame frame = reader.LoadFrame(index))
				{
					frame.GetBitmap(BitmapViewer1.Bitmap);
				}
			}
		}

	}
}
