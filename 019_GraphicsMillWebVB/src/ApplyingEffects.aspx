<%@ Page AutoEventWireup="false" Inherits="GraphicsMillWebVB.ApplyingEffects" %>
<html>
<head><title>Applying effects</title></head>
<body>
<form id="Form1" runat="server">
<p>Picture:
<asp:DropDownList ID="DropDownListSource" runat="server" AutoPostBack="true">
  <asp:ListItem Value="">[Load another]</asp:ListItem>
  <asp:ListItem Value="building.jpg">Building</asp:ListItem>
  <asp:ListItem Value="RedEye.jpg">Portrait</asp:ListItem>
  <asp:ListItem Value="Fax.tif">Fax (black and white)</asp:ListItem>
</asp:DropDownList>
Colours:
<asp:DropDownList ID="DropDownListColorSpace" runat="server" AutoPostBack="true">
  <asp:ListItem Value="">[Convert to]</asp:ListItem>
  <asp:ListItem Value="RGB">RGB</asp:ListItem>
  <asp:ListItem Value="Indexed">Indexed (64 colours)</asp:ListItem>
  <asp:ListItem Value="GrayScale">Grayscale</asp:ListItem>
</asp:DropDownList>
Effect: <asp:DropDownList ID="DropDownListTransform" runat="server" AutoPostBack="true" /></p>
<p>Zoom:
<asp:DropDownList ID="DropDownListZoom" runat="server" AutoPostBack="true">
  <asp:ListItem Value="">[Set zoom]</asp:ListItem>
  <asp:ListItem Value="0.25">25%</asp:ListItem>
  <asp:ListItem Value="0.5">50%</asp:ListItem>
  <asp:ListItem Value="1">100%</asp:ListItem>
  <asp:ListItem Value="2">200%</asp:ListItem>
  <asp:ListItem Value="4">400%</asp:ListItem>
</asp:DropDownList>
Mouse:
<asp:DropDownList ID="DropDownListNavigator" runat="server" AutoPostBack="true">
  <asp:ListItem Value="">None</asp:ListItem>
  <asp:ListItem Value="Pan">Pan</asp:ListItem>
  <asp:ListItem Value="ZoomIn">Zoom in</asp:ListItem>
  <asp:ListItem Value="ZoomOut">Zoom out</asp:ListItem>
  <asp:ListItem Value="ZoomRectangle">Zoom to rectangle</asp:ListItem>
</asp:DropDownList>
Selection:
<asp:DropDownList ID="DropDownListRubberband" runat="server" AutoPostBack="true">
  <asp:ListItem Value="">None</asp:ListItem>
  <asp:ListItem Value="Rectangle">Rectangle</asp:ListItem>
</asp:DropDownList></p>
<gm:BitmapViewer ID="BitmapViewer1" runat="server" Width="480" Height="360" />
<gm:RectangleRubberband ID="RectangleRubberband1" runat="server" />
<gm:PanNavigator ID="PanNavigator1" runat="server" />
<gm:ZoomInNavigator ID="ZoomInNavigator1" runat="server" />
<gm:ZoomOutNavigator ID="ZoomOutNavigator1" runat="server" />
<gm:ZoomRectangleNavigator ID="ZoomRectangleNavigator1" runat="server" />
</form>
</body>
</html>
