<%@ Page AutoEventWireup="false" Inherits="GraphicsMillWebVB._Default" %>
<html>
<head><title>Graphics Mill samples</title></head>
<body>
<form id="Form1" runat="server">
<h1>Graphics Mill samples</h1>
<ul>
  <li><a href="Simple.aspx">Simple: effects served as an image</a></li>
  <li><a href="ApplyingEffects.aspx">Applying effects in the BitmapViewer</a></li>
  <li><a href="PhotoCropping.aspx">Photo cropping</a></li>
  <li id="_businessCardEditor" runat="server"><a href="BusinessCardEditor.aspx">Business card editor</a></li>
  <li id="_redEyeRemoval" runat="server"><a href="RedEyeRemoval.aspx">Red-eye removal</a></li>
  <li><a href="TiffViewer.aspx">Multi-page TIFF viewer</a></li>
</ul>
</form>
</body>
</html>
