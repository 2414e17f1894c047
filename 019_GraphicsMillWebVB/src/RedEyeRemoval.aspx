<%@ Page AutoEventWireup="false" Inherits="GraphicsMillWebVB.RedEyeRemoval" %>
<html>
<head><title>Red-eye removal</title></head>
<body>
<form id="Form1" runat="server">
<script type="text/javascript">
function face() { return gmGetController('RectangleRubberband1').getRectangle(); }
function viewer() { return gmGetViewer('BitmapViewer1'); }
function semiautomatic() { var r = face(); viewer().invokeRemoteMethod('RemoveRedEyeSemiautomatically', [r.x, r.y, r.width, r.height]); }
function manual() {
	viewer().clickHandler = function (p) { var r = face(); viewer().invokeRemoteMethod('RemoveRedEyeManually', [r.x, r.y, r.width, r.height, Math.round(p.x - r.x), Math.round(p.y - r.y)]); };
}
</script>
<p>Put the square over the face, then
<input type="button" value="Remove red eyes" onclick="semiautomatic();" />
<input type="button" value="Click an eye to fix" onclick="manual();" />
<input type="button" value="Undo" onclick="viewer().invokeRemoteMethod('Undo', []);" />
<input type="button" value="Redo" onclick="viewer().invokeRemoteMethod('Redo', []);" /></p>
<gm:BitmapViewer ID="BitmapViewer1" runat="server" Width="480" Height="400" Rubberband="RectangleRubberband1" />
<gm:RectangleRubberband ID="RectangleRubberband1" runat="server" Ratio="1" />
</form>
</body>
</html>
