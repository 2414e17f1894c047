using System.Web.UI;
using System.ComponentModel;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// This property represents the behavior of the 
    /// <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see> control that will take place on 
    /// events of the control on which clientside behavior and postback to the server will be enabled.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class BitmapViewerClientSideOptions
    {
        /// <summary>
        /// Internal constructor, so only code in this assembly creates instances.
        /// </summary>
        internal BitmapViewerClientSideOptions()
        {

        }

        /// <summary>
        /// All four flags start false, matching their DefaultValue attributes, so none of these
        /// postbacks is on by default.
        /// </summary>
        private bool _postBackOnBitmapChanged;

        /// <summary>
        /// Determines whether <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see> will post back to the server when
        /// the current output image is changed.
        /// </summary>
        [ResDescription("BitmapViewerClientSideOptions_PostBackOnBitmapChanged")]
        [DefaultValue(false)]
        [Browsable(true)]
        [NotifyParentProperty(true)]
        public bool PostBackOnBitmapChanged
        {
            get { return _postBackOnBitmapChanged; }
            set { _postBackOnBitmapChanged = value; }
        }

        /// <summary>
        /// NotifyParentProperty(true) makes the designer mark the owning control as changed when a
        /// flag is edited in the expanded property grid.
        /// </summary>
        private bool _postBackOnClick;

        /// <summary>
        /// Determines whether <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see> will post back to the server 
        /// when the user clicks the control.
        /// </summary>
        [ResDescription("BitmapViewerClientSideOptions_PostBackOnClick")]
        [DefaultValue(false)]
        [Browsable(true)]
        [NotifyParentProperty(true)]
        public bool PostBackOnClick
        {
            get { return _postBackOnClick; }
            set { _postBackOnClick = value; }
        }

        private bool _postBackOnScrolled;

        /// <summary>
        /// Determines whether <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see> will post back to the server when
        /// the user scrolls the control by scrollbars or navigation control. Scrolling could be done by scroll 
        /// methods as well.
        /// </summary>
        [ResDescription("BitmapViewerClientSideOptions_PostBackOnScrolled")]
        [DefaultValue(false)]
        [Browsable(true)]
        [NotifyParentProperty(true)]
        public bool PostBackOnScrolled
        {
            get { return _postBackOnScrolled; }
            set { _postBackOnScrolled = value; }
        }

        private bool _postBackOnZoomed;

        /// <summary>
        /// Determines whether <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see> will post back to the server when
        /// the user zooms in/out the <see cref="GraphicsMill::WebControls::BitmapViewer">BitmapViewer</see>
        /// control through navigation controls or methods.
        /// </summary>
        [ResDescription("BitmapViewerClientSideOptions_PostBackOnZoomed")]
        [DefaultValue(false)]
        [Browsable(true)]
        [NotifyParentProperty(true)]
        public bool PostBackOnZoomed
        {
            get { return _postBackOnZoomed; }
            set { _postBackOnZoomed = value; }
        }
    }
}
