<%@ Page AutoEventWireup="false" Inherits="GraphicsMillWebVB.Simple" %>
<html>
<head><title>Simple</title></head>
<body>
<form id="Form1" runat="server">
<p>Effect:
<asp:DropDownList ID="DropDownListTransform" runat="server" AutoPostBack="true">
  <asp:ListItem Value="">[Select an effect]</asp:ListItem>
  <asp:ListItem>Blur</asp:ListItem>
  <asp:ListItem Value="DrawingString">Drawing string</asp:ListItem>
  <asp:ListItem Value="DrawingShapes">Drawing shapes</asp:ListItem>
  <asp:ListItem Value="EdgeDetect">Edge detect</asp:ListItem>
  <asp:ListItem>Emboss</asp:ListItem>
  <asp:ListItem Value="MaximumFilter">Maximum filter</asp:ListItem>
  <asp:ListItem Value="MedianFilter">Median filter</asp:ListItem>
  <asp:ListItem Value="MinimumFilter">Minimum filter</asp:ListItem>
  <asp:ListItem>Mosaic</asp:ListItem>
  <asp:ListItem>Noise</asp:ListItem>
  <asp:ListItem Value="ReduceColors">Reduce colors</asp:ListItem>
  <asp:ListItem>Shadow</asp:ListItem>
  <asp:ListItem>Sharpen</asp:ListItem>
  <asp:ListItem>Solarize</asp:ListItem>
  <asp:ListItem>Spray</asp:ListItem>
  <asp:ListItem>Waddle</asp:ListItem>
</asp:DropDownList></p>
<p>Original: <asp:Image ID="ImageOriginal" runat="server" ImageUrl="TestImages/Building.jpg" />
Processed: <asp:Image ID="ImageProcessed" runat="server" ImageUrl="SimpleImage.aspx" /></p>
</form>
</body>
</html>
