<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.ChannelSplitter" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:Image ID="SplittingImage" runat="server" />
    <div id="ChannelImageArea" runat="server"></div>
    <p><a class="btn" href="<%= Handler %>?imageId=<%= ((GraphicsMillSamples.Main)Master).ImageId %>&amp;preview=False<% foreach (var channel in ImageChannels.Values) { %>&amp;channel=<%= channel %><% } %>&amp;downloadToken=1">Download channels (ZIP)</a></p>
</asp:Content>
