namespace GraphicsMillSamples.Demos
{
   public partial class CombineImages
   {
      protected global::System.Web.UI.ScriptManager CombineScriptManager;

      protected global::Dalrivex.GraphicsMill.AjaxControls.CanvasViewer CombineCanvasViewer;
   }
}
