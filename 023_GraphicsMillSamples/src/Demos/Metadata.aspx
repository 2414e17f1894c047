<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.Metadata" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <div id="ImageTabContent" runat="server"><asp:Image ID="Thumbnail" runat="server" /><asp:Literal ID="ImageInfoLiteral" runat="server" /></div>
    <div id="MetadataTabContent" runat="server"><table id="ExifIptcDataTable" runat="server"></table></div>
    <div id="XmpTabContent" runat="server"><asp:Label ID="XmpLabel" runat="server" /><asp:TreeView ID="XmpDataTreeView" runat="server" ExpandDepth="1" /></div>
</asp:Content>
