<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.Crop" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:ScriptManager ID="ImageCropScriptManager" runat="server" />
    <gm:RectangleRubberband ID="CropRubberband" runat="server" />
    <gm:BitmapViewer ID="CropBitmapViewer" runat="server" Width="400" Height="300" Rubberband="CropRubberband" />
    <p><a class="btn" href="#" onclick="document.getElementById('<%= CroppedImage.ClientID %>').src = cropUrl(true) + '&thumbWidth=<%= ThumbnailSize.Width %>&thumbHeight=<%= ThumbnailSize.Height %>'; return false;">Crop</a>
       <a class="btn" href="#" onclick="gmDownload(cropUrl(false)); return false;">Download</a></p>
    <asp:Image ID="CroppedImage" runat="server" />
    <script>
        function cropUrl(preview) {
            var r = gmRubberbandRect("<%= CropRubberband.ClientID %>");
            return "<%= Handler %>?imageId=<%= ((GraphicsMillSamples.Main)Master).ImageId %>&preview=" + (preview ? "True" : "False") + "&x=" + r[0] + "&y=" + r[1] + "&width=" + r[2] + "&height=" + r[3];
        }
    </script>
</asp:Content>
