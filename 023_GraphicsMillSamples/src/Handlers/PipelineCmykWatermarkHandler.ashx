<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.PipelineCmykWatermarkHandler" %>
