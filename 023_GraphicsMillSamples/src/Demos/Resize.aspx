<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.Resize" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <p>Quality:
        <asp:LinkButton ID="High" runat="server" CssClass="btn current" OnClick="LinkButton_Click">High</asp:LinkButton>
        <asp:LinkButton ID="Medium" runat="server" CssClass="btn" OnClick="LinkButton_Click">Medium</asp:LinkButton>
        <asp:LinkButton ID="Low" runat="server" CssClass="btn" OnClick="LinkButton_Click">Low</asp:LinkButton>
    </p>
    <asp:Image ID="LargeImage" runat="server" /> <asp:Image ID="MediumImage" runat="server" /> <asp:Image ID="SmallImage" runat="server" />
    <p><a class="btn" id="download" href="<%= ResolveUrl("~/" + Handler) %>?imageId=<%= ((GraphicsMillSamples.Main)Master).ImageId %>&amp;preview=False&amp;width=<%= LargeImageSize.Width %>&amp;height=<%= LargeImageSize.Height %>&amp;width=<%= MediumImageSize.Width %>&amp;height=<%= MediumImageSize.Height %>&amp;width=<%= SmallImageSize.Width %>&amp;height=<%= SmallImageSize.Height %>&amp;quality=<%= ResizeQuality %>&amp;downloadToken=1">Download <%= LargeImageSize.Width %>x<%= LargeImageSize.Height %>, <%= MediumImageSize.Width %>x<%= MediumImageSize.Height %>, <%= SmallImageSize.Width %>x<%= SmallImageSize.Height %> (ZIP)</a></p>
</asp:Content>
