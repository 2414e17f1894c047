<%@ WebHandler Language="C#" Class="GraphicsMillSamples.Handlers.PipelineCombineHandler" %>
