<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.BitmapAdjustColorsHandler" %>
