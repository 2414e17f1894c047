<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.BitmapCropImageHandler" %>
