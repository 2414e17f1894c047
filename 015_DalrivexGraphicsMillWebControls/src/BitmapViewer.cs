using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Globalization;
using System.Web;
using System.Web.Caching;
using System.Web.UI;

namespace Dalrivex.GraphicsMill.WebControls
{
	/// <summary>
	/// Shows a <see cref="Dalrivex.GraphicsMill.Bitmap"/> in the page, zoomed and scrollable. The
	/// bitmap stays on the server from request to request (in the application cache, under a key kept
	/// in view state), and the browser loads it from the page itself as PNG. The navigator and the
	/// rubberband named by ID handle the mouse; the client script calls the page's
	/// [RemoteScriptingMethod] methods through a hidden frame, and the image is reloaded after them.
	/// </summary>
	public class BitmapViewer : ImageControlBase
	{
		private const string BitmapQueryKey = "__gmBitmap";

		private Dalrivex.GraphicsMill.Bitmap _bitmap;
		private string _callbackData;
		private BitmapViewerClientSideOptions _clientSideOptions = new BitmapViewerClientSideOptions();

		public BitmapViewer()
		{
			Width = new System.Web.UI.WebControls.Unit(400);
			Height = new System.Web.UI.WebControls.Unit(300);
		}

		#region Properties

		/// <summary>
		/// The bitmap shown; the same object from request to request until another is set.
		/// </summary>
		[Browsable(false)]
		public Dalrivex.GraphicsMill.Bitmap Bitmap
		{
			get
			{
				if (_bitmap == null)
				{
					string key = (string)ViewState["BitmapKey"];
					if (key != null)
						_bitmap = HttpRuntime.Cache[key] as Dalrivex.GraphicsMill.Bitmap;
					if (_bitmap == null)
						StoreBitmap(new Dalrivex.GraphicsMill.Bitmap());
				}
				return _bitmap;
			}
			set
			{
				Dalrivex.GraphicsMill.Bitmap old = this.Bitmap;
				StoreBitmap(value);
				if (old != value)
					old.Dispose();
			}
		}

		/// <summary>
		/// The zoom: 1 shows one image pixel as one screen pixel. With ZoomMode BestFit, the zoom
		/// that fits the whole image in the control.
		/// </summary>
		public float Zoom
		{
			get
			{
				if (ZoomMode == ZoomMode.BestFit && !Bitmap.IsEmpty)
					return Math.Min((float)Width.Value / Bitmap.Width, (float)Height.Value / Bitmap.Height);
				object o = ViewState["Zoom"];
				return o == null ? 1f : (float)o;
			}
			set
			{
				ViewState["Zoom"] = value;
				ViewState["ZoomMode"] = ZoomMode.None;
			}
		}

		/// <summary>
		/// How the zoom is chosen. Leaving BestFit keeps the zoom that fitted.
		/// </summary>
		public ZoomMode ZoomMode
		{
			get
			{
				object o = ViewState["ZoomMode"];
				return o == null ? ZoomMode.None : (ZoomMode)o;
			}
			set
			{
				ViewState["Zoom"] = this.Zoom;
				ViewState["ZoomMode"] = value;
			}
		}

		/// <summary>
		/// ID of the navigator control (PanNavigator, ZoomInNavigator...) that handles the mouse; empty for none.
		/// </summary>
		public string Navigator
		{
			get
			{
				return (string)ViewState["Navigator"] ?? "";
			}
			set
			{
				ViewState["Navigator"] = value;
			}
		}

		/// <summary>
		/// ID of the rubberband control that handles the mouse; empty for none. A rubberband goes before the navigator.
		/// </summary>
		public string Rubberband
		{
			get
			{
				return (string)ViewState["Rubberband"] ?? "";
			}
			set
			{
				ViewState["Rubberband"] = value;
			}
		}

		/// <summary>
		/// Which client events post the page back.
		/// </summary>
		[PersistenceMode(PersistenceMode.InnerProperty)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BitmapViewerClientSideOptions ClientSideOptions
		{
			get
			{
				return _clientSideOptions;
			}
		}

		#endregion Properties

		private void StoreBitmap(Dalrivex.GraphicsMill.Bitmap bitmap)
		{
			string key = (string)ViewState["BitmapKey"];
			if (key == null)
			{
				key = "GraphicsMill_" + Guid.NewGuid().ToString("N");
				ViewState["BitmapKey"] = key;
			}
			HttpRuntime.Cache.Insert(key, bitmap, null, Cache.NoAbsoluteExpiration, TimeSpan.FromMinutes(20));
			_bitmap = bitmap;
		}

		/// <summary>
		/// Answers the browser's request for the image (page URL with ?__gmBitmap=key) with the PNG.
		/// </summary>
		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			HttpResponse response = Page.Response;
			string key = Page.Request.QueryString[BitmapQueryKey];
			Dalrivex.GraphicsMill.Bitmap bitmap = key == null ? null : HttpRuntime.Cache[key] as Dalrivex.GraphicsMill.Bitmap;
			if (bitmap != null)
			{
				response.Clear();
				response.ContentType = "image/png";
				response.Cache.SetCacheability(HttpCacheability.NoCache);
				using (System.Drawing.Bitmap picture = bitmap.ToGdiplusBitmap())
				using (System.IO.MemoryStream stream = new System.IO.MemoryStream())
				{
					picture.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
					stream.WriteTo(response.OutputStream);
				}
				response.End();
			}
			Page.RegisterRequiresPostBack(this);
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			RegisterDisablePostbackScript();
		}

		public override bool LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			string zoom = postCollection[GetHiddenFieldID("Zoom")];
			if (!String.IsNullOrEmpty(zoom))
				this.Zoom = float.Parse(zoom, Common.GetNumberFormat());
			_callbackData = postCollection[GetHiddenFieldID("Callback")];
			return !String.IsNullOrEmpty(_callbackData);
		}

		public override void RaisePostDataChangedEvent()
		{
			ProcessCallback(_callbackData);
		}

		/// <summary>
		/// The client's PostBackOn... options submit the form; nothing more to do here.
		/// </summary>
		public override void RaisePostBackEvent(string eventArgument)
		{
		}

		/// <summary>
		/// Runs a remote call, "Method\narg1\narg2...", on the page and answers the hidden frame with
		/// a script that hands the result and the new image to the viewer.
		/// </summary>
		protected override void ProcessCallback(string callbackData)
		{
			string[] parts = callbackData.Split('\n');
			string[] args = new string[parts.Length - 1];
			Array.Copy(parts, 1, args, 0, args.Length);
			string returnValue = "";
			string error = "";
			try
			{
				if (!InvokeRemoteScriptingMethod(Page, parts[0], args, ref returnValue))
					error = "No remote scripting method " + parts[0];
			}
			catch (System.Reflection.TargetInvocationException ex)
			{
				error = ex.InnerException.Message;
			}
			HttpResponse response = Page.Response;
			response.Clear();
			response.ContentType = "text/html";
			response.Write("<html><body><script type=\"text/javascript\">parent.gmCallbackDone(\"" + ClientID + "\", \"" +
				Common.EncodeJavaScriptString(returnValue ?? "") + "\", \"" + Common.EncodeJavaScriptString(error) + "\", " + GetClientState() + ");</script></body></html>");
			response.End();
		}

		/// <summary>
		/// The image's URL and size, the zoom and the controllers, as a script object.
		/// </summary>
		private string GetClientState()
		{
			NumberFormatInfo nfi = Common.GetNumberFormat();
			Dalrivex.GraphicsMill.Bitmap bitmap = this.Bitmap;
			string url = bitmap.IsEmpty ? "" : Page.Request.Path + "?" + BitmapQueryKey + "=" + ViewState["BitmapKey"] + "&v=" + DateTime.Now.Ticks.ToString(nfi);
			return "{url:\"" + url + "\",width:" + (bitmap.IsEmpty ? 0 : bitmap.Width).ToString(nfi) +
				",height:" + (bitmap.IsEmpty ? 0 : bitmap.Height).ToString(nfi) + ",zoom:" + this.Zoom.ToString(nfi) +
				",navigator:\"" + GetControllerClientID(Navigator) + "\",rubberband:\"" + GetControllerClientID(Rubberband) +
				"\",postBackOnZoomed:" + (_clientSideOptions.PostBackOnZoomed ? "true" : "false") +
				",postBackOnScrolled:" + (_clientSideOptions.PostBackOnScrolled ? "true" : "false") +
				",postBackOnClick:" + (_clientSideOptions.PostBackOnClick ? "true" : "false") +
				",postBackOnBitmapChanged:" + (_clientSideOptions.PostBackOnBitmapChanged ? "true" : "false") + "}";
		}

		private string GetControllerClientID(string id)
		{
			if (String.IsNullOrEmpty(id))
				return "";
			Control control = NamingContainer.FindControl(id);
			if (control == null)
				throw new ControlNotFoundException(id);
			return control.ClientID;
		}

		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			Page.RegisterHiddenField(GetHiddenFieldID("Callback"), "");
			Page.RegisterHiddenField(GetHiddenFieldID("Zoom"), "");
			Common.RegisterResourcesScripts(Page);
			Common.RegisterClientScripts(Page, new string[] { "Common", "Controller" }, "UserInputController");
		}

		protected override void Render(HtmlTextWriter writer)
		{
			AddAttributesToRender(writer);
			writer.AddStyleAttribute("position", "relative");
			writer.AddStyleAttribute("overflow", "auto");
			if (DebugFrameVisible)
				writer.AddStyleAttribute("outline", "1px dotted red");
			writer.RenderBeginTag(HtmlTextWriterTag.Div);
			writer.Write("<img id=\"" + ClientID + "_Image\" alt=\"\" style=\"display:block\" />");
			writer.RenderEndTag();
			writer.Write("<iframe name=\"" + ClientID + "_CallbackFrame\" id=\"" + ClientID + "_CallbackFrame\" style=\"display:none\"></iframe>\r\n");
			writer.Write("<script type=\"text/javascript\">\r\n<!--\r\n" + GetDoCallbackClientScript() +
				"initBitmapViewer(\"" + ClientID + "\", \"" + FormClientID + "\", " + GetClientState() + ");\r\n//-->\r\n</script>\r\n");
		}
	}
}
