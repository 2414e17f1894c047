<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.PipelineExtractChannelHandler" %>
