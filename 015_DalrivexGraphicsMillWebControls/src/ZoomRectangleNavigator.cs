using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// The <b>ZoomRectangleNavigator</b> is an element of a tool that allows you to zoom to a 
    /// specified rectangle area of the image in the <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see>. 
    /// A client-side implementation of the control allows the user to zoom to a specified image area by dragging the mouse on the image
    /// in the <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer control</see>
    /// and releasing the left mouse button.
    /// </summary>
    [AdaptiveToolboxBitmapAttribute(typeof(ZoomRectangleNavigator), "ZoomRectangleNavigator.bmp")]
    public class ZoomRectangleNavigator : RectangleController, INavigator, IUserInputController, IPostBackDataHandler
    {
        public ZoomRectangleNavigator()
            : base()
        {
            // Rectangle defaults for zooming: proportional resize, not movable, erasable.
            _resizeMode = ResizeMode.Proportional;
            _movable = false;
            _erasable = true;
        }

        bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            NumberFormatInfo nfi = Common.GetNumberFormat();
            string str;

            // A missing field (null) keeps the current value, so a postback without these fields
            // leaves the outline as it was.
            str = postCollection[this.GetHiddenFieldID("OutlineColor")];
            if (str != null)
                _outlineColor = System.Drawing.ColorTranslator.FromHtml(str);
            // Style names match BorderStyle ignoring case; an unknown name makes Enum.Parse throw.
            str = postCollection[this.GetHiddenFieldID("OutlineStyle")];
            if (str != null)
                _outlineStyle = (System.Web.UI.WebControls.BorderStyle)Enum.Parse(typeof(System.Web.UI.WebControls.BorderStyle), str, true);
            str = postCollection[this.GetHiddenFieldID("OutlineWidth")];
            if (str != null)
                _outlineWidth = int.Parse(str, nfi);
            
            // Returning false means RaisePostDataChangedEvent is never requested for this control.
            return false;
        }

        void IPostBackDataHandler.RaisePostDataChangedEvent()
        {
        }

        protected override void OnPreRender(EventArgs e)
        {
            if (this.Page != null)
            {
                // Registered empty here and filled by the script from Render, so the outline
                // settings round-trip through the form and LoadPostData reads them back.
                this.Page.RegisterHiddenField(this.GetHiddenFieldID("OutlineColor"), "");
                this.Page.RegisterHiddenField(this.GetHiddenFieldID("OutlineStyle"), "");
                this.Page.RegisterHiddenField(this.GetHiddenFieldID("OutlineWidth"), "");
                Common.RegisterResourcesScripts(this.Page);
                Common.RegisterClientScripts(this.Page, new string[] { "Common", "Controller" }, "UserInputController");
            }
        }

        protected override void Render(HtmlTextWriter writer)
        {
            NumberFormatInfo nfi = Common.GetNumberFormat();
            // s(n, v) sets the hidden field "__<ClientID>_" + n, the same name GetHiddenFieldID
            // builds. The colour goes through ColorTranslator.ToHtml and FromHtml, which carry no
            // alpha.
            string initscript = "{\r\n" +
"function s(n,v){document.getElementsByName(\"__" + this.ClientID + "_\"+n)[0].value=v;}\r\n" +
"s(\"OutlineColor\",\"" + System.Drawing.ColorTranslator.ToHtml(_outlineColor) + "\");\r\n" +
"s(\"OutlineStyle\",\"" + _outlineStyle.ToString() + "\");\r\n" +
"s(\"OutlineWidth\",\"" + _outlineWidth.ToString(nfi) + "\");\r\n" +
"}\r\n";
            base.Render(writer, initscript + @"initZoomRectangleNavigator(""" + this.ClientID + @""");", false);
        }
    }
}
