/*
 * A wizard page with one text box, read and set through PathForLicFiles, for the folder the LIC
 * files go to.
 */
namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class ChoosePathForLicFilesPage : WizardPage
    {
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox _pathTextBox;

        public ChoosePathForLicFilesPage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this._pathTextBox = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            this.label1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(0, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(404, 23);
            this.label1.Text = "Folder to save the LIC files to:";
            this._pathTextBox.Location = new System.Drawing.Point(0, 32);
            this._pathTextBox.Name = "_pathTextBox";
            this._pathTextBox.Size = new System.Drawing.Size(404, 20);
            this._pathTextBox.TabIndex = 0;
            this.Controls.Add(this._pathTextBox);
            this.Controls.Add(this.label1);
            this.Name = "ChoosePathForLicFilesPage";
            this.Size = new System.Drawing.Size(404, 200);
            this.ResumeLayout(false);
        }

        public string PathForLicFiles
        {
            get { return _pathTextBox.Text; }
            set { _pathTextBox.Text = value; }
        }
    }
}
