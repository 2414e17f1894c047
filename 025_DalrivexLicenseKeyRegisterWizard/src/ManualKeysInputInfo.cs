/*
 * A page of fixed text introducing manual key entry; it has no inputs and no properties.
 */
namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class ManualKeysInputInfo : WizardPage
    {
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;

        public ManualKeysInputInfo()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            this.label1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(0, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(404, 23);
            this.label1.Text = "Enter license keys manually";
            this.label2.Location = new System.Drawing.Point(0, 40);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(404, 96);
            this.label2.Text = "On the next pages you check the products whose license keys you have, and type or paste "
                + "the key of each of them as you received it. The keys are registered for the current "
                + "user when you click Finish.";
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Name = "ManualKeysInputInfo";
            this.Size = new System.Drawing.Size(404, 200);
            this.ResumeLayout(false);
        }
    }
}
