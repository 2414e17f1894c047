<%@ Application Inherits="GraphicsMillWebCS.Global" %>
