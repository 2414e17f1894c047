<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.BitmapMetadataHandler" %>
