<%@ Application Inherits="GraphicsMillSamples.Global" %>
