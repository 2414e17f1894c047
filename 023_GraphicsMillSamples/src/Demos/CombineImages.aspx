<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.CombineImages" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:ScriptManager ID="CombineScriptManager" runat="server" />
    <p>Drag the picture where it should go on the photo.</p>
    <gm:CanvasViewer ID="CombineCanvasViewer" runat="server" />
    <p><a class="btn" href="#" onclick="gmDownload(combineUrl()); return false;">Download</a></p>
    <script>
        function combineUrl() {
            var id = "<%= CombineCanvasViewer.ClientID %>", bg = gmCanvasRect(id, "BackgroundImage"), fg = gmCanvasRect(id, "ForegroundImage");
            return "<%= Handler %>?imageId=<%= ((GraphicsMillSamples.Main)Master).ImageId %>&preview=False&bgCenterX=" + bg.centerX + "&bgCenterY=" + bg.centerY + "&bgWidth=" + bg.width + "&bgHeight=" + bg.height +
                "&fgCenterX=" + fg.centerX + "&fgCenterY=" + fg.centerY + "&fgWidth=" + fg.width + "&fgHeight=" + fg.height + "&fgAngle=0";
        }
    </script>
</asp:Content>
