using System;
using System.Web.UI;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// The <b>ZoomInNavigator</b> is an element of a tool that allows you to zoom in an image in the
    /// <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see>. A client-side implementation of the
    /// control allows the user to zoom in to a
    /// specified image area by dragging the mouse on the image in the <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer control</see>
    /// with the left mouse button pushed down or zoom in the middle of displayed image area using the single click.
    /// </summary>
    [AdaptiveToolboxBitmapAttribute(typeof(ZoomInNavigator), "ZoomInNavigator.bmp")]
    public class ZoomInNavigator : UserInputController, INavigator, IUserInputController
    {
        #region Public constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="GraphicsMill::WebControls::ZoomInNavigator">ZoomInNavigator</see>
        /// component.
        /// </summary>
        public ZoomInNavigator()
            : base()
        {
        }

        #endregion Public constructor

        #region Event handlers

        protected override void OnPreRender(EventArgs e)
        {
            // Shared client scripts; registration is keyed, so several navigators on one page emit
            // them once. Without embedded scripts, a missing UserInputController function triggers
            // a client alert.
            Common.RegisterResourcesScripts(this.Page);
            Common.RegisterClientScripts(this.Page, new string[] { "Common", "Controller" }, "UserInputController");
        }

        #endregion Event handlers

        protected override void Render(HtmlTextWriter writer)
        {
            // Emits the call that attaches the zoom-in behaviour to this control's element by
            // ClientID.
            base.Render(writer, @"initZoomInNavigator(""" + this.ClientID + @""");", false);
        }
    }
}
