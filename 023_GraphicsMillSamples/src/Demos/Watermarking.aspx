<%@ Page Language="C#" MasterPageFile="~/Main.Master" AutoEventWireup="true" Inherits="GraphicsMillSamples.Demos.Watermarking" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <p id="settings">
        Text <input type="text" id="WatermarkTextBox" name="watermarkText" runat="server" />
        Font <asp:DropDownList ID="FontFamilyDropDownList" runat="server" />
        Size <asp:DropDownList ID="FontSizeDropDownList" runat="server"><asp:ListItem>Small</asp:ListItem><asp:ListItem Selected="True">Medium</asp:ListItem><asp:ListItem>Big</asp:ListItem></asp:DropDownList>
        <label><input type="checkbox" name="isBold" /> Bold</label> <label><input type="checkbox" name="isItalic" /> Italic</label> <label><input type="checkbox" name="isUnderlined" /> Underlined</label>
        Colour <input type="color" name="fontColor" value="#ffffff" />
        <a class="btn" href="#" onclick="document.getElementById('preview').src = watermarkUrl(true); return false;">Apply</a>
        <a class="btn" href="#" onclick="gmDownload(watermarkUrl(false)); return false;">Download</a>
    </p>
    <img id="preview" alt="" />
    <script>
        function watermarkUrl(preview) {
            var s = document.getElementById("settings"), v = function (e) { return e.type === "checkbox" ? e.checked : encodeURIComponent(e.value.replace("#", "")); };
            return "<%= Handler %>?imageId=<%= ((GraphicsMillSamples.Main)Master).ImageId %>&preview=" + (preview ? "True" : "False") + "&thumbWidth=<%= ThumbnailSize.Width %>&thumbHeight=<%= ThumbnailSize.Height %>" +
                "&watermarkText=" + v(document.getElementById("<%= WatermarkTextBox.ClientID %>")) + "&fontFamily=" + v(document.getElementById("<%= FontFamilyDropDownList.ClientID %>")) +
                "&fontSize=" + v(document.getElementById("<%= FontSizeDropDownList.ClientID %>")) + ["isBold", "isItalic", "isUnderlined", "fontColor"].map(function (n) { return "&" + n + "=" + v(s.querySelector("[name=" + n + "]")); }).join("");
        }
        document.addEventListener("DOMContentLoaded", function () { document.getElementById("preview").src = watermarkUrl(true); });
    </script>
</asp:Content>
