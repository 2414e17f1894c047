/*
 * Shows a picture file as an img inside a div sized to the picture's pixels times a zoom, and
 * draws a RectangleRubberband's box over it. The viewer works out the zoom and calls the
 * rubberband's RenderBox from its own Render. The rubberband's value comes back on postback
 * because it asks the page for post data in PreRender.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Dalrivex.GraphicsMill.AjaxControls
{
	public enum ZoomMode
	{
		None,
		/// <summary>
		/// FitToBounds scales the picture into Width and Height, keeping its proportions; None
		/// shows it at zoom 1.
		/// </summary>
		FitToBounds,
	}

	public enum ResizeMode
	{
		None,
		Arbitrary,
		ResizeProportionally,
	}

	/// <summary>
	/// Shows a picture of the site's folders in the browser, zoomed to fit its bounds, with the
	/// rubberband named by Rubberband over it.
	/// </summary>
	public class BitmapViewer : WebControl
	{
		public string SourceImageFilename
		{
			get { return (string)ViewState["SourceImageFilename"]; }
			set { ViewState["SourceImageFilename"] = value; }
		}

		public ZoomMode ZoomMode
		{
			get { return (ZoomMode)(ViewState["ZoomMode"] ?? ZoomMode.None); }
			set { ViewState["ZoomMode"] = value; }
		}

		/// <summary>
		/// The ID of the RectangleRubberband shown over the picture.
		/// </summary>
		public string Rubberband
		{
			get { return (string)ViewState["Rubberband"]; }
			set { ViewState["Rubberband"] = value; }
		}

		/// <summary>
		/// The size of the picture in pixels.
		/// </summary>
		public Size SourceImageParams
		{
			// Opens the file with an image reader on every read, so each access goes back to the
			// file named by SourceImageFilename.
			get
			{
				using (Codecs.ImageReader reader = Codecs.ImageReader.Create(SourceImageFilename))
					return new Size(reader.Width, reader.Height);
			}
		}

		internal static string ToUrl(Control control, string fileName)
		{
			// fileName must lie under the application root, because the root's length is cut off
			// its full path and backslashes become slashes: C:\Site\img\a.jpg with root C:\Site
			// gives ~/img/a.jpg before ResolveUrl.
			string root = HttpRuntime.AppDomainAppPath.TrimEnd('/', '\\');
			return control.ResolveUrl("~" + System.IO.Path.GetFullPath(fileName).Substring(root.Length).Replace('\\', '/'));
		}

		protected override void Render(HtmlTextWriter writer)
		{
			Size size = SourceImageParams;
			// Example: bounds 400 by 300 and a picture 800 by 400 give min(0.5, 0.75) = 0.5, so
			// the div is 400 by 200; without FitToBounds, or with Width or Height unset, the zoom
			// is 1.
			double zoom = ZoomMode == ZoomMode.FitToBounds && !Width.IsEmpty && !Height.IsEmpty ? Math.Min(Width.Value / size.Width, Height.Value / size.Height) : 1;
			writer.Write("<div id=\"{0}\" data-zoom=\"{1}\" style=\"position:relative;width:{2}px;height:{3}px\"><img src=\"{4}\" style=\"width:100%;height:100%\" alt=\"\" />",
				ClientID, zoom.ToString(System.Globalization.CultureInfo.InvariantCulture), (int)(size.Width * zoom), (int)(size.Height * zoom), HttpUtility.HtmlAttributeEncode(ToUrl(this, SourceImageFilename)));
			// An empty Rubberband ID, or one not found in the naming container, draws no box.
			RectangleRubberband rubberband = string.IsNullOrEmpty(Rubberband) ? null : (RectangleRubberband)NamingContainer.FindControl(Rubberband);
			if (rubberband != null)
				rubberband.RenderBox(writer, zoom);
			writer.Write("</div>");
		}
	}

	/// <summary>
	/// A rectangle over a BitmapViewer's picture, in the picture's pixels, that the user moves
	/// and resizes. Its value is in the hidden field of its ClientID ("x,y,width,height").
	/// </summary>
	public class RectangleRubberband : WebControl, IPostBackDataHandler
	{
		public ResizeMode ResizeMode
		{
			get { return (ResizeMode)(ViewState["ResizeMode"] ?? ResizeMode.Arbitrary); }
			set { ViewState["ResizeMode"] = value; }
		}

		public Rectangle Rectangle
		{
			get { return (Rectangle)(ViewState["Rectangle"] ?? Rectangle.Empty); }
			set { ViewState["Rectangle"] = value; }
		}

		protected override void OnPreRender(EventArgs e)
		{
			base.OnPreRender(e);
			// Without this the page would not call LoadPostData, because the field holding the
			// value is written by the viewer under this UniqueID and not by this control's Render.
			Page.RegisterRequiresPostBack(this);
		}

		bool IPostBackDataHandler.LoadPostData(string postDataKey, System.Collections.Specialized.NameValueCollection postCollection)
		{
			// postDataKey is the UniqueID, the name of the hidden input from RenderBox; a value
			// that isn't four comma-separated parts leaves the rectangle unchanged.
			string[] values = (postCollection[postDataKey] ?? "").Split(',');
			if (values.Length == 4)
				Rectangle = new Rectangle(int.Parse(values[0]), int.Parse(values[1]), int.Parse(values[2]), int.Parse(values[3]));
			return false;
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
		}

		/// <summary>
		/// Writes nothing; the box appears only where BitmapViewer.Render calls RenderBox.
		/// </summary>
		protected override void Render(HtmlTextWriter writer)
		{
		}

		internal void RenderBox(HtmlTextWriter writer, double zoom)
		{
			Rectangle r = Rectangle;
			// The hidden value stays in picture pixels, while the box is scaled by zoom:
			// 100,50,200,100 at zoom 0.5 gives a box at 50,25 sized 100 by 50.
			writer.Write("<input type=\"hidden\" id=\"{0}\" name=\"{1}\" value=\"{2},{3},{4},{5}\" />", ClientID, UniqueID, r.X, r.Y, r.Width, r.Height);
			writer.Write("<div class=\"rubberband\" data-for=\"{0}\" data-zoom=\"{1}\" data-proportional=\"{2}\" style=\"position:absolute;border:1px dashed #f00;left:{3}px;top:{4}px;width:{5}px;height:{6}px;cursor:move\"><div style=\"position:absolute;right:-4px;bottom:-4px;width:8px;height:8px;background:#f00;cursor:se-resize\"></div></div>",
				ClientID, zoom.ToString(System.Globalization.CultureInfo.InvariantCulture), ResizeMode == ResizeMode.ResizeProportionally ? "true" : "false",
				(int)(r.X * zoom), (int)(r.Y * zoom), (int)(r.Width * zoom), (int)(r.Height * zoom));
		}
	}
}
