<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.PipelineWatermarkHandler" %>
