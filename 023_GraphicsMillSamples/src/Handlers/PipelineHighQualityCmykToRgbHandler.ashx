<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.PipelineHighQualityCmykToRgbHandler" %>
