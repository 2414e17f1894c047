/*
 * Application class whose only active hook sets up the gallery: Gallery.InitGallery runs when each
 * new session starts, before the pages of that session's first request read gallery items.
 */
using System;
using System.Web; 
using System.Web.Security; 
using System.Web.SessionState;
using GraphicsMillSamples.Tools;

namespace GraphicsMillSamples
{
    public class Global : System.Web.HttpApplication
    {
        protected void Application_Start(object sender, EventArgs e)
        {

        }

        protected void Session_Start(object sender, EventArgs e)
        {
            Gallery.InitGallery();
        }

        protected void Application_BeginRequest(object sender, EventArgs e)
        {

        }

        protected void Application_AuthenticateRequest(object sender, EventArgs e)
        {

        }

        protected void Application_Error(object sender, EventArgs e)
        {
            HttpContext ctx = HttpContext.Current;
            // GetBaseException follows the InnerException chain down to the innermost exception.
            Exception exception = ctx.Server.GetLastError().GetBaseException();
          
        }

        protected void Session_End(object sender, EventArgs e)
        {

        }

        protected void Application_End(object sender, EventArgs e)
        {
        }
    }
}
