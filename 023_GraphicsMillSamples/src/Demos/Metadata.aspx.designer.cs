namespace GraphicsMillSamples.Demos
{
    public partial class Metadata
    {
        protected global::System.Web.UI.WebControls.Image Thumbnail;

        protected global::System.Web.UI.WebControls.Literal ImageInfoLiteral;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl MetadataTabContent;

        protected global::System.Web.UI.HtmlControls.HtmlTable ExifIptcDataTable;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl XmpTabContent;

        protected global::System.Web.UI.WebControls.Label XmpLabel;

        protected global::System.Web.UI.WebControls.TreeView XmpDataTreeView;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ImageTabContent;
    }
}
