namespace GraphicsMillSamples.Demos
{
    public partial class ChannelSplitter
    {
        protected global::System.Web.UI.WebControls.Image SplittingImage;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ChannelImageArea;
    }
}
