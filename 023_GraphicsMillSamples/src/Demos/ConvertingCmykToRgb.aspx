<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.ConvertingCmykToRgb" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <table>
        <tr><th>Without colour management</th><th>With colour management</th></tr>
        <tr><td><asp:Image ID="RgbImage" runat="server" /></td><td><asp:Image ID="RgbImageWithCM" runat="server" /></td></tr>
    </table>
    <p>Source profile: <asp:Label ID="SrcColorProfileLabel" runat="server" />; destination profile: <asp:Label ID="DstColorProfileLabel" runat="server" /></p>
    <p><a class="btn" href="<%= ResolveUrl("~/" + Handler) %>?imageId=<%= ((GraphicsMillSamples.Main)Master).ImageId %>&amp;preview=False&amp;downloadToken=1">Download both (ZIP)</a></p>
</asp:Content>
