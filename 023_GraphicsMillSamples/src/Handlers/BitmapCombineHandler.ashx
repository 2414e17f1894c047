<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.BitmapCombineHandler" %>
