/*
 * Base user control for wizard pages, with empty Activate and Deactivate hooks that subclasses can
 * override.
 */
using System.Windows.Forms;


namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class WizardPage : System.Windows.Forms.UserControl
    {
        protected WizardPage()
        {
        }

        public virtual void Activate()
        { }

        public virtual void Deactivate()
        { }

        private void InitializeComponent()
        {
            this.Name = "WizardPage";
        }

    }
}
