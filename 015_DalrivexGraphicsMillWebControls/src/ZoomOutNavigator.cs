using System;
using System.Web.UI;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// The <b>ZoomOutNavigator</b> is an element of a tool that allows you to zoom out an image in 
    /// the <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see>. A client-side implementation of the
    /// control allows the user to zoom out from a specified image area by dragging the mouse on the 
    /// image in the <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer control</see>
    /// and press the left mouse button or zoom out from a point using single click.
    /// </summary>
    [AdaptiveToolboxBitmapAttribute(typeof(ZoomOutNavigator), "ZoomOutNavigator.bmp")]
    public class ZoomOutNavigator : UserInputController, INavigator, IUserInputController
    {
        #region Constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="GraphicsMill::WebControls::ZoomOutNavigator">ZoomOutNavigator</see>
        /// component.
        /// </summary>
        public ZoomOutNavigator()
            : base()
        {
        }

        #endregion Constructor

        #region Event Handlers

        protected override void OnPreRender(EventArgs e)
        {
            // Same shared scripts as the other navigators; keyed registration keeps them from
            // being emitted twice on one page.
            Common.RegisterResourcesScripts(this.Page);
            Common.RegisterClientScripts(this.Page, new string[] { "Common", "Controller" }, "UserInputController");
        }

        #endregion

        protected override void Render(HtmlTextWriter writer)
        {
            // Emits the call that attaches the zoom-out behaviour to this control's element by
            // ClientID.
            base.Render(writer, @"initZoomOutNavigator(""" + this.ClientID + @""");", false);
        }
    }
}
