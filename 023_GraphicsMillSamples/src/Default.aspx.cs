/*
 * Sends every request for the site's default page straight on to the resize demo.
 */
using System;
using System.Web;

namespace GraphicsMillSamples
{
	public partial class  Default : System.Web.UI.Page
	{
		protected void Page_Load(object sender, EventArgs e)
		{
			Response.Redirect(ResolveUrl("~/Demos/Resize.aspx"));
		}
	}
}
