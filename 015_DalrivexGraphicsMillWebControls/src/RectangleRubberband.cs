using System;
using System.Collections.Specialized;
using System.Globalization;
using System.Web.UI;

namespace Dalrivex.GraphicsMill.WebControls
{
	/// <summary>
	/// Lets the user select a rectangle of the image in a <see cref="BitmapViewer"/>: drag to draw
	/// it, drag inside it to move it. The rectangle, in image pixels, comes back with each postback.
	/// </summary>
	public class RectangleRubberband : RectangleController, IRubberband, IUserInputController, IPostBackDataHandler
	{
		/// <summary>
		/// The selected rectangle in image pixels; empty when nothing is selected.
		/// </summary>
		public System.Drawing.Rectangle Rectangle
		{
			get
			{
				object o = ViewState["Rectangle"];
				return o == null ? System.Drawing.Rectangle.Empty : (System.Drawing.Rectangle)o;
			}
			set
			{
				ViewState["Rectangle"] = value;
			}
		}

		/// <summary>
		/// Height to width proportion that the rectangle keeps; 0 lets it take any shape.
		/// </summary>
		public float Ratio
		{
			get
			{
				object o = ViewState["Ratio"];
				return o == null ? 0f : (float)o;
			}
			set
			{
				ViewState["Ratio"] = value;
				_resizeMode = value > 0 ? ResizeMode.Proportional : ResizeMode.Arbitrary;
			}
		}

		bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
		{
			string str = postCollection[this.GetHiddenFieldID("Rectangle")];
			if (String.IsNullOrEmpty(str))
				return false;
			NumberFormatInfo nfi = Common.GetNumberFormat();
			string[] parts = str.Split(',');
			this.Rectangle = new System.Drawing.Rectangle(int.Parse(parts[0], nfi), int.Parse(parts[1], nfi),
				int.Parse(parts[2], nfi), int.Parse(parts[3], nfi));
			return false;
		}

		void IPostBackDataHandler.RaisePostDataChangedEvent()
		{
		}

		protected override void OnPreRender(EventArgs e)
		{
			System.Drawing.Rectangle r = this.Rectangle;
			NumberFormatInfo nfi = Common.GetNumberFormat();
			this.Page.RegisterHiddenField(this.GetHiddenFieldID("Rectangle"),
				r.IsEmpty ? "" : r.X.ToString(nfi) + "," + r.Y.ToString(nfi) + "," + r.Width.ToString(nfi) + "," + r.Height.ToString(nfi));
			Common.RegisterResourcesScripts(this.Page);
			Common.RegisterClientScripts(this.Page, new string[] { "Common", "Controller" }, "UserInputController");
		}

		protected override void Render(HtmlTextWriter writer)
		{
			base.Render(writer, @"initRectangleRubberband(""" + this.ClientID + @""", " +
				this.Ratio.ToString(Common.GetNumberFormat()) + ", " + GetRectangleOptions() + ");", false);
		}
	}
}
