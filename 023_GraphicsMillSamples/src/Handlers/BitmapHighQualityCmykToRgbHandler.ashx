<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.BitmapHighQualityCmykToRgbHandler" %>
