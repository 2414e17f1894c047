<%@ Application Inherits="GraphicsMillWebVB.Global" %>
