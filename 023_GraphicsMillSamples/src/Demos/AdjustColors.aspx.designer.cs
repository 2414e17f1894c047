namespace GraphicsMillSamples.Demos
{
    public partial class AdjustingColors
    {
        protected global::System.Web.UI.WebControls.Image adjustingImage;
    }
}
