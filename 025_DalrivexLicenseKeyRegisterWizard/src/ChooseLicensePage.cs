/*
 * A wizard page that lists licences by their descriptions under a product label; the user picks
 * one, and the choice is read back as an index.
 */
using Dalrivex.LicenseKeyRegisterWizard.com.dalrivex.www;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class ChooseLicensePage : WizardPage
    {
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label _productLabel;
        private System.Windows.Forms.ListBox _licensesListBox;

        public ChooseLicensePage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this._productLabel = new System.Windows.Forms.Label();
            this._licensesListBox = new System.Windows.Forms.ListBox();
            this.SuspendLayout();
            this.label1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(0, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(404, 23);
            this.label1.Text = "You have several licenses for this product. Choose one:";
            this._productLabel.Location = new System.Drawing.Point(0, 32);
            this._productLabel.Name = "_productLabel";
            this._productLabel.Size = new System.Drawing.Size(404, 23);
            this._licensesListBox.Location = new System.Drawing.Point(0, 56);
            this._licensesListBox.Name = "_licensesListBox";
            this._licensesListBox.Size = new System.Drawing.Size(404, 140);
            this._licensesListBox.TabIndex = 0;
            this.Controls.Add(this._licensesListBox);
            this.Controls.Add(this._productLabel);
            this.Controls.Add(this.label1);
            this.Name = "ChooseLicensePage";
            this.Size = new System.Drawing.Size(404, 200);
            this.ResumeLayout(false);
        }

        public string LabelText
        {
            get { return _productLabel.Text; }
            set { _productLabel.Text = value; }
        }

        /// <summary>
        /// The licences to choose from, listed by their descriptions.
        /// </summary>
        public LicenseKeyInfo[] Licenses
        {
            set
            {
                _licensesListBox.Items.Clear();
                // Descriptions are added in array order, so SelectedLicenseIndex indexes the array
                // last set and is -1 when nothing is chosen.
                foreach (LicenseKeyInfo license in value)
                    _licensesListBox.Items.Add(license.Description);
            }
        }

        public int SelectedLicenseIndex
        {
            get { return _licensesListBox.SelectedIndex; }
            set { _licensesListBox.SelectedIndex = value; }
        }
    }
}
