using System;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Drawing;

namespace GraphicsMillWebCS
{
	public class Simple : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Image ImageOriginal;
		protected System.Web.UI.WebControls.Image ImageProcessed;
		protected System.Web.UI.WebControls.DropDownList DropDownListTransform;

		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}



		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.DropDownListTransform.SelectedIndexChanged += new System.EventHandler(this.DropDownListTransform_SelectedIndexChanged);
			this.Load += new System.EventHandler(this.Page_Load);
		}


		private void Page_Load(object sender, System.EventArgs e)
		{
		}

		protected void DropDownListTransform_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// The processed picture comes from a separate request to SimpleImage.aspx. The
			// selected value must equal a case name there, or the unchanged picture is returned.
			ImageProcessed.ImageUrl = "SimpleImage.aspx?transform=" + DropDownListTransform.SelectedValue;
		}
		
	}
}
