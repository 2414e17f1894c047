<%@ Page AutoEventWireup="false" Inherits="GraphicsMillWebVB.TiffViewer" %>
<html>
<head><title>Multi-page TIFF viewer</title>
<style type="text/css">.Thumbnail { border: 2px solid white; } .ThumbnailSelected { border: 2px solid blue; }</style>
</head>
<body>
<form id="Form1" runat="server">
<script type="text/javascript">
function showPage(index) {
	gmGetViewer('BitmapViewer1').invokeRemoteMethod('LoadFrame', [index]);
	document.getElementById('SelectFrame').selectedIndex = index;
	var thumbs = document.getElementsByName('thumb');
	for (var i = 0; i < thumbs.length; i++)
		thumbs[i].className = i == index ? 'ThumbnailSelected' : 'Thumbnail';
}
function useNavigator(id) { var v = gmGetViewer('BitmapViewer1'); v.state.navigator = id; v.layout(); }
</script>
<p>Page <select id="SelectFrame" runat="server" onchange="showPage(this.selectedIndex);"></select>
Mouse: <select onchange="useNavigator(this.value);">
  <option value="PanNavigator1">Pan</option><option value="ZoomInNavigator1">Zoom in</option>
  <option value="ZoomOutNavigator1">Zoom out</option><option value="ZoomRectangleNavigator1">Zoom to rectangle</option>
</select></p>
<table><tr><td valign="top">
<asp:Repeater ID="ThumbnailRepeater" runat="server"><ItemTemplate>
  <div><img name="thumb" src="<%# DataBinder.Eval(Container.DataItem, "Path") %>" width="<%# DataBinder.Eval(Container.DataItem, "Width") %>" height="<%# DataBinder.Eval(Container.DataItem, "Height") %>" class="<%# DataBinder.Eval(Container.DataItem, "CssClass") %>" onclick="showPage(<%# DataBinder.Eval(Container.DataItem, "ID") %>);" alt="" /></div>
</ItemTemplate></asp:Repeater>
</td><td valign="top">
<gm:BitmapViewer ID="BitmapViewer1" runat="server" Width="480" Height="560" Navigator="PanNavigator1" />
</td></tr></table>
<gm:RectangleRubberband ID="RectangleRubberband1" runat="server" />
<gm:PanNavigator ID="PanNavigator1" runat="server" />
<gm:ZoomInNavigator ID="ZoomInNavigator1" runat="server" />
<gm:ZoomOutNavigator ID="ZoomOutNavigator1" runat="server" />
<gm:ZoomRectangleNavigator ID="ZoomRectangleNavigator1" runat="server" />
</form>
</body>
</html>
