using System;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Transforms;
using Dalrivex.GraphicsMill.WebControls;

namespace GraphicsMillWebCS
{
	/// <summary>
	/// GraphicsMill red-eye removal demo.
	/// </summary>
	public class RedEyeRemoval : System.Web.UI.Page
	{
		protected Dalrivex.GraphicsMill.WebControls.BitmapViewer BitmapViewer1;
		protected Dalrivex.GraphicsMill.WebControls.RectangleRubberband RectangleRubberband1;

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
		}

		#region Events
		private void Page_Load(object sender, System.EventArgs e)
		{
			// load image and initialize BitmapViewer settings (performed only once, at initial GET request)
			if (!Page.IsPostBack)
			{
				// load image for first viewing
				BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/RedEye.jpg"));
				// set history length and enable undo/redo
				BitmapViewer1.Bitmap.UndoRedoEnabled = true;
				// Only the last five changes can be undone. Older steps drop out of the history.
				BitmapViewer1.Bitmap.MaxUndoStepCount = 5;
				// initialize BitmapViewer
				BitmapViewer1.ZoomMode = ZoomMode.BestFit;
				// The order matters. Zoom is scaled from the value BestFit leaves, so the image
				// opens at 1.5 times its fitted size.
				BitmapViewer1.ZoomMode = ZoomMode.None;
				BitmapViewer1.Zoom *= 1.5f;
				// setup default rectangle for face selection
				int faceWidth = Math.Max(1, Math.Min(BitmapViewer1.Bitmap.Width / 5, BitmapViewer1.Bitmap.Height));
				// The face square's side is a fifth of the image width, capped at the height and
				// never below 1. It is centred horizontally, with its top at a fifth of the
				// height. For example, 800x600 gives a side of 160 at x = 400 - 80 = 320, y = 120.
				System.Drawing.Point faceLocation = new System.Drawing.Point(BitmapViewer1.Bitmap.Width / 2, BitmapViewer1.Bitmap.Height / 5);
				faceLocation.X -= faceWidth / 2;
				RectangleRubberband1.Rectangle = new System.Drawing.Rectangle(faceLocation, new System.Drawing.Size(faceWidth, faceWidth));
			}
		}		
		#endregion

		#region Automatic processing handlers
		/// <summary>
		/// Clears the undo history first, so fixes made before this call can no longer be undone
		/// once it runs. Only the current image is kept as the starting point.
		/// </summary>
		[RemoteScriptingMethod]
		public void RemoveRedEyeSemiautomatically(int faceLeft, int faceTop, int faceWidth, int faceHeight)
		{
			// clear previous history, but leave current image
			BitmapViewer1.Bitmap.ClearHistory();

			// prepare red-eye remouval transform object
			Dalrivex.GraphicsMill.Transforms.RedEyeRemoval transform = new Dalrivex.GraphicsMill.Transforms.RedEyeRemoval();
			transform.Mode = RedEyeRemovalMode.Semiautomatic;
			transform.FaceRegion = new System.Drawing.RectangleF(faceLeft, faceTop, faceWidth, faceHeight); // x, y, width, height

			// apply red-eye removal to image
			transform.ApplyTransform(BitmapViewer1.Bitmap);
		}
		#endregion

		#region Manual processing handlers
		/// <summary>
		/// Does not clear history, so each clicked eye becomes a separate undo step, up to the five
		/// kept.
		/// </summary>
		[RemoteScriptingMethod]
		public void RemoveRedEyeManually(int faceLeft, int faceTop, int faceWidth, int faceHeight, int eyeX, int eyeY)
		{
			// prepare red-eye remouval transform object
			Dalrivex.GraphicsMill.Transforms.RedEyeRemoval transform = new Dalrivex.GraphicsMill.Transforms.RedEyeRemoval();
			transform.Mode = RedEyeRemovalMode.Manual;

			// define region where face located
			transform.FaceRegion = new System.Drawing.RectangleF(faceLeft, faceTop, faceWidth, faceHeight); // x, y, width, height

			// define eye position in absolute coordinates
			transform.EyePoint = new System.Drawing.PointF(eyeX, eyeY);

			// apply red-eye removal to image
			transform.ApplyTransform(BitmapViewer1.Bitmap);
		}
		#endregion

		#region Undo processing handlers
		[RemoteScriptingMethod]
		public void Undo()
		{
			BitmapViewer1.Bitmap.Undo();
		}

		[RemoteScriptingMethod]
		public void Redo()
		{
			BitmapViewer1.Bitmap.Redo();
		}

		#endregion
	}
}
