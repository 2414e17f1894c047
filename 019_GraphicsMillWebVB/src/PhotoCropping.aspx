<%@ Page AutoEventWireup="false" Inherits="GraphicsMillWebVB.PhotoCropping" %>
<html>
<head><title>Photo cropping</title></head>
<body>
<form id="Form1" runat="server">
<p>Drag the rectangle (2:3) over the part to keep, then
<input type="button" value="Crop" onclick="var r = gmGetController('RectangleRubberband1').getRectangle(); gmGetViewer('BitmapViewer1').invokeRemoteMethod('Crop', [r.x, r.y, r.width, r.height]);" /></p>
<gm:BitmapViewer ID="BitmapViewer1" runat="server" Width="480" Height="360" ZoomMode="BestFit" Rubberband="RectangleRubberband1" />
<gm:RectangleRubberband ID="RectangleRubberband1" runat="server" />
</form>
</body>
</html>
