<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.PipelineResizeHandler" %>
