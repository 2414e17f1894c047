<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.BitmapWatermarkHandler" %>
