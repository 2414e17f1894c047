<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.SourceCodeHandler" %>
