/*
 * A wizard page that collects an account e-mail, a password and whether trial keys are wanted, and
 * returns each straight from its control.
 */
namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class EnterEmailAndPasswordPage : WizardPage
    {
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox _emailTextBox;
        private System.Windows.Forms.TextBox _passwordTextBox;
        private System.Windows.Forms.CheckBox _requestTrialCheckBox;

        public EnterEmailAndPasswordPage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this._emailTextBox = new System.Windows.Forms.TextBox();
            this._passwordTextBox = new System.Windows.Forms.TextBox();
            this._requestTrialCheckBox = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            this.label1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(0, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(404, 23);
            this.label1.Text = "Enter the e-mail and password of your account:";
            this.label2.Location = new System.Drawing.Point(24, 43);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(80, 23);
            this.label2.Text = "E-mail:";
            this._emailTextBox.Location = new System.Drawing.Point(104, 40);
            this._emailTextBox.Name = "_emailTextBox";
            this._emailTextBox.Size = new System.Drawing.Size(240, 20);
            this._emailTextBox.TabIndex = 0;
            this.label3.Location = new System.Drawing.Point(24, 75);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(80, 23);
            this.label3.Text = "Password:";
            this._passwordTextBox.Location = new System.Drawing.Point(104, 72);
            this._passwordTextBox.Name = "_passwordTextBox";
            this._passwordTextBox.PasswordChar = '*';
            this._passwordTextBox.Size = new System.Drawing.Size(240, 20);
            this._passwordTextBox.TabIndex = 1;
            this._requestTrialCheckBox.Location = new System.Drawing.Point(104, 104);
            this._requestTrialCheckBox.Name = "_requestTrialCheckBox";
            this._requestTrialCheckBox.Size = new System.Drawing.Size(240, 24);
            this._requestTrialCheckBox.TabIndex = 2;
            this._requestTrialCheckBox.Text = "Request trial license keys";
            this.Controls.Add(this._requestTrialCheckBox);
            this.Controls.Add(this._passwordTextBox);
            this.Controls.Add(this.label3);
            this.Controls.Add(this._emailTextBox);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Name = "EnterEmailAndPasswordPage";
            this.Size = new System.Drawing.Size(404, 200);
            this.ResumeLayout(false);
        }

        public string Email
        {
            get { return _emailTextBox.Text; }
        }

        /// <summary>
        /// Only Password has a setter, so other code can overwrite the masked box. Email and
        /// RequestTrial can only be read.
        /// </summary>
        public string Password
        {
            get { return _passwordTextBox.Text; }
            set { _passwordTextBox.Text = value; }
        }

        public bool RequestTrial
        {
            get { return _requestTrialCheckBox.Checked; }
        }
    }
}
