<%@ Page Language="C#" AutoEventWireup="true" Inherits="GraphicsMillSamples.Default" %>
