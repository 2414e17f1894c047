using System.Web.UI;

// The client scripts, images and cursors of the controls, served through WebResource.axd.
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.Common.js", "text/javascript")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.Controller.js", "text/javascript")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.mask0.gif", "image/gif")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.mask1.gif", "image/gif")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.spacer.gif", "image/gif")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.Pan.cur", "image/x-icon")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.Select.cur", "image/x-icon")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.SelectZoom.cur", "image/x-icon")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.ZoomIn.cur", "image/x-icon")]
[assembly: WebResource("Dalrivex.GraphicsMill.WebControls.Resources.ZoomOut.cur", "image/x-icon")]
