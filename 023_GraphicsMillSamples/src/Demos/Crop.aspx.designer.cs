namespace GraphicsMillSamples.Demos
{
    public partial class Crop
    {
        protected global::System.Web.UI.ScriptManager ImageCropScriptManager;

        protected global::Dalrivex.GraphicsMill.AjaxControls.RectangleRubberband CropRubberband;

        protected global::Dalrivex.GraphicsMill.AjaxControls.BitmapViewer CropBitmapViewer;

        protected global::System.Web.UI.WebControls.Image CroppedImage;
    }
}
