using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Dalrivex.GraphicsMill;
using Dalrivex.GraphicsMill.Codecs;
using Dalrivex.GraphicsMill.Transforms;
using Dalrivex.GraphicsMill.Licensing;

namespace GraphicsMillWebCS
{
    public class _Default : Page
    {
        protected HtmlGenericControl _redEyeRemoval;
        protected HtmlGenericControl _businessCardEditor;

        private void Page_Load(object sender, System.EventArgs e)
        {
            // Without a valid main licence, no demo is shown. Server.Transfer serves the expired
            // page in place of this one without a client redirect.
            if (GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired == true)
            {
                Server.Transfer("TrialPeriodExpired.html");
                return;
            }

            // Each optional demo depends on its own licence and is hidden on its own when that
            // licence has expired, separately from the main check above.
            _businessCardEditor.Visible = !AdvancedPsdLicenseInformationProvider.AdvancedPsdReaderLicenseInformation.LicenseKeyIsExpired;
            _redEyeRemoval.Visible = !RedEyeRemovalLicenseInformationProvider.RedEyeRemovalLicenseInformation.LicenseKeyIsExpired;
        }

        protected override void OnInit(EventArgs e)
        {
            //
            // CODEGEN: This call is required by the ASP.NET Web Form Designer.
            //
            InitializeComponent();
            base.OnInit(e);
        }
		
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {  
            this.Load += new System.EventHandler(this.Page_Load);
        }
    }
}
