using System;
using System.Web.UI;

namespace Dalrivex.GraphicsMill.WebControls
{
	/// <summary>
	/// Base of the controls that handle the user's mouse input on a <see cref="BitmapViewer"/>. Such a
	/// control has no look of its own: it renders the script that registers it on the client, and
	/// the viewer whose Navigator or Rubberband names it hands it the mouse.
	/// </summary>
	public abstract class UserInputController : Control
	{
		protected UserInputController()
		{
		}

		/// <summary>
		/// Renders the script that runs initScript; with renderElement, also an empty element with the
		/// control's ClientID.
		/// </summary>
		protected void Render(HtmlTextWriter writer, string initScript, bool renderElement)
		{
			if (renderElement)
				writer.Write("<span id=\"" + this.ClientID + "\"></span>");
			writer.Write("<script type=\"text/javascript\">\r\n<!--\r\n" + initScript + "\r\n//-->\r\n</script>\r\n");
		}

		/// <summary>
		/// Returns the full ID of the hidden field with the specified name, as ImageControlBase does.
		/// </summary>
		protected string GetHiddenFieldID(string name)
		{
			return "__" + this.ClientID + "_" + name;
		}
	}

	/// <summary>
	/// Base of the controls that let the user draw a rectangle on a <see cref="BitmapViewer"/>.
	/// </summary>
	public abstract class RectangleController : UserInputController
	{
		protected ResizeMode _resizeMode = ResizeMode.Arbitrary;
		protected bool _movable = true;
		protected bool _erasable = true;
		protected System.Drawing.Color _outlineColor = System.Drawing.Color.Black;
		protected System.Web.UI.WebControls.BorderStyle _outlineStyle = System.Web.UI.WebControls.BorderStyle.Dashed;
		protected int _outlineWidth = 1;

		protected RectangleController()
		{
		}

		/// <summary>
		/// The hidden fields are named after the ClientID, not the UniqueID, so the page is asked to
		/// hand this control the posted data.
		/// </summary>
		protected override void OnInit(EventArgs e)
		{
			base.OnInit(e);
			if (this.Page != null)
				this.Page.RegisterRequiresPostBack(this);
		}

		/// <summary>
		/// The client arguments shared by rectangle controllers: resize mode, movable, erasable.
		/// </summary>
		protected string GetRectangleOptions()
		{
			return "\"" + _resizeMode.ToString() + "\"," + (_movable ? "true" : "false") + "," + (_erasable ? "true" : "false");
		}
	}

	/// <summary>
	/// Lets the user scroll the image of a <see cref="BitmapViewer"/> by dragging it.
	/// </summary>
	public class PanNavigator : UserInputController, INavigator, IUserInputController
	{
		protected override void OnPreRender(EventArgs e)
		{
			Common.RegisterResourcesScripts(this.Page);
			Common.RegisterClientScripts(this.Page, new string[] { "Common", "Controller" }, "UserInputController");
		}

		protected override void Render(HtmlTextWriter writer)
		{
			base.Render(writer, @"initPanNavigator(""" + this.ClientID + @""");", false);
		}
	}
}
