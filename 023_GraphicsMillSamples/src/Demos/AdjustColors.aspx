<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.AdjustingColors" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:Image ID="adjustingImage" runat="server" />
    <p id="settings">
        Brightness <input type="range" name="brightness" min="-1" max="1" step="0.1" value="0" />
        Contrast <input type="range" name="contrast" min="-1" max="1" step="0.1" value="0" />
        Hue <input type="range" name="hue" min="-1" max="1" step="0.1" value="0" />
        Saturation <input type="range" name="saturation" min="-1" max="1" step="0.1" value="0" />
        Lightness <input type="range" name="lightness" min="-1" max="1" step="0.1" value="0" />
        <label><input type="checkbox" name="autoLevels" /> Auto levels</label>
        <label><input type="checkbox" name="autoContrast" /> Auto contrast</label>
        <a class="btn" href="#" onclick="gmDownload(adjustUrl(false)); return false;">Download</a>
    </p>
    <script>
        function adjustUrl(preview) {
            var url = "<%= Handler %>?imageId=<%= ((GraphicsMillSamples.Main)Master).ImageId %>&preview=" + (preview ? "True" : "False") + "&thumbWidth=<%= ThumbnailSize.Width %>&thumbHeight=<%= ThumbnailSize.Height %>";
            document.querySelectorAll("#settings input").forEach(function (i) { url += "&" + i.name + "=" + (i.type === "checkbox" ? i.checked : i.value); });
            return url;
        }
        document.querySelectorAll("#settings input").forEach(function (i) { i.addEventListener("change", function () { document.getElementById("<%= adjustingImage.ClientID %>").src = adjustUrl(true); }); });
    </script>
</asp:Content>
