/*
 * A page that shows one product's label above a single text box for that product's key.
 */
namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class ManualKeysInputPage : WizardPage
    {
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label _productLabel;
        private System.Windows.Forms.TextBox _licenseTextBox;

        public ManualKeysInputPage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this._productLabel = new System.Windows.Forms.Label();
            this._licenseTextBox = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            this.label1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(0, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(404, 23);
            this.label1.Text = "Enter the license key for:";
            this._productLabel.Location = new System.Drawing.Point(0, 32);
            this._productLabel.Name = "_productLabel";
            this._productLabel.Size = new System.Drawing.Size(404, 23);
            this._licenseTextBox.Location = new System.Drawing.Point(0, 56);
            this._licenseTextBox.Name = "_licenseTextBox";
            this._licenseTextBox.Size = new System.Drawing.Size(404, 20);
            this._licenseTextBox.TabIndex = 0;
            this.Controls.Add(this._licenseTextBox);
            this.Controls.Add(this._productLabel);
            this.Controls.Add(this.label1);
            this.Name = "ManualKeysInputPage";
            this.Size = new System.Drawing.Size(404, 200);
            this.ResumeLayout(false);
        }

        public string TextLabel
        {
            get { return _productLabel.Text; }
            set { _productLabel.Text = value; }
        }

        public string LicenseKey
        {
            get { return _licenseTextBox.Text; }
            set { _licenseTextBox.Text = value; }
        }

        /// <summary>
        /// Returns the text box itself rather than only its text, so other code can work with the
        /// control directly, for example to give it focus.
        /// </summary>
        public System.Windows.Forms.TextBox LicenseTextBox
        {
            get { return _licenseTextBox; }
        }
    }
}
