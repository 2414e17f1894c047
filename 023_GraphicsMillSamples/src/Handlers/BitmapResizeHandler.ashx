<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.BitmapResizeHandler" %>
