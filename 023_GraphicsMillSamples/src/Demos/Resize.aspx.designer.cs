namespace GraphicsMillSamples.Demos
{
    public partial class Resize
    {
        protected global::System.Web.UI.WebControls.LinkButton High;

        protected global::System.Web.UI.WebControls.LinkButton Medium;

        protected global::System.Web.UI.WebControls.LinkButton Low;

        protected global::System.Web.UI.WebControls.Image LargeImage;

        protected global::System.Web.UI.WebControls.Image MediumImage;

        protected global::System.Web.UI.WebControls.Image SmallImage;
    }
}
