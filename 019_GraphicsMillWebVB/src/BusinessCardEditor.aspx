<%@ Page AutoEventWireup="false" Inherits="GraphicsMillWebVB.BusinessCardEditor" %>
<html>
<head><title>Business card editor</title></head>
<body>
<form id="Form1" runat="server">
<table><tr><td valign="top">
<p>Full name<br /><input type="text" id="TextFullName" runat="server" value="John Smith" /></p>
<p>Position<br /><input type="text" id="TextPosition" runat="server" value="Sales Manager" /></p>
<p>Phone/fax<br /><input type="text" id="TextPhoneFax" runat="server" value="Phone/Fax: +1 555 0100" /></p>
<p>Mobile<br /><input type="text" id="TextMobile" runat="server" value="Mobile: +1 555 0101" /></p>
<p>E-mail<br /><input type="text" id="TextEmail" runat="server" value="john.smith@example.com" /></p>
<p>Website<br /><input type="text" id="TextWebsite" runat="server" value="www.example.com" /></p>
<p><input type="button" value="Refresh" onclick="gmGetViewer('BitmapViewer1').invokeRemoteMethod('Refresh', []);" /></p>
</td><td valign="top">
<gm:BitmapViewer ID="BitmapViewer1" runat="server" Width="320" Height="190" />
</td></tr></table>
</form>
</body>
</html>
