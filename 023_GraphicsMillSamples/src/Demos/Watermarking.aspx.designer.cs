namespace GraphicsMillSamples.Demos
{
    public partial class Watermarking
    {
        protected global::System.Web.UI.WebControls.DropDownList FontFamilyDropDownList;
        protected global::System.Web.UI.WebControls.DropDownList FontSizeDropDownList;
        protected global::System.Web.UI.HtmlControls.HtmlInputText WatermarkTextBox;
    }
}
