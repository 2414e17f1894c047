/*
 * Hosts the wizard. The constructor builds one node per step, stores each under its Id and
 * activates ChooseAction. From then on the form swaps pages into its panel and forwards each
 * button click to whichever node is current. The nodes drive the flow through the public members:
 * CurrentNode, ShowPage, the Nodes dictionary and the button properties. Context.Wizard is set
 * before any node is created or activated.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    /// <summary>
    /// The wizard's window: it shows the current node's page, and its Back, Next and Cancel
    /// buttons hand on to that node.
    /// </summary>
    public class WizardForm : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Panel _pagePanel;
        private System.Windows.Forms.Button _previousButton;
        private System.Windows.Forms.Button _nextButton;
        private System.Windows.Forms.Button _cancelButton;

        /// <summary>
        /// Keyed by NodeId. If two nodes share an Id, the later one replaces the earlier, because
        /// the indexer overwrites.
        /// </summary>
        private Dictionary<NodeId, WizardNode> _nodes = new Dictionary<NodeId, WizardNode>();
        /// <summary>
        /// The button handlers call this node without a null check, so it must be set before the
        /// first click.
        /// </summary>
        private WizardNode _currentNode;
        private WizardPage _currentPage;
        private bool _installerMode;

        /// <summary>
        /// In installer mode the wizard closes once it has registered keys.
        /// </summary>
        public WizardForm(bool installerMode)
        {
            InitializeComponent();
            _installerMode = installerMode;
            Context.Wizard = this;

            WizardNode[] nodes = new WizardNode[] { new ChooseActionNode(), new ChooseLicenseNode(),
                new ChoosePathForLicFilesNode(), new ChooseProductsForWebRequestNode(),
                new ChooseProductsForManualInputNode(), new ChooseProductsForUnregister(),
                new ChooseProductsForSaveToLicFiles(), new EnterEmailAndPasswordNode(),
                new ManualKeysInputConfirmNode(), new ManualKeysInputInfoNode(), new ManualKeysInputNode(),
                new RequestResultsNode(), new SaveToLicFilesNode(), new UnregisterKeysNode(), new ViewRegisteredKeysNode() };
            foreach (WizardNode node in nodes)
                _nodes[node.Id] = node;

            // ChooseAction is activated only after every node is in the dictionary, so Nodes is
            // already complete when it runs.
            _nodes[NodeId.ChooseAction].Activate();
        }

        private void InitializeComponent()
        {
            this._pagePanel = new System.Windows.Forms.Panel();
            this._previousButton = new System.Windows.Forms.Button();
            this._nextButton = new System.Windows.Forms.Button();
            this._cancelButton = new System.Windows.Forms.Button();
            this.SuspendLayout();
            this._pagePanel.Location = new System.Drawing.Point(12, 12);
            this._pagePanel.Name = "_pagePanel";
            this._pagePanel.Size = new System.Drawing.Size(404, 200);
            this._previousButton.Location = new System.Drawing.Point(172, 224);
            this._previousButton.Name = "_previousButton";
            this._previousButton.Size = new System.Drawing.Size(75, 23);
            this._previousButton.TabIndex = 1;
            this._previousButton.Text = "Back";
            this._previousButton.Click += new EventHandler(_previousButton_Click);
            this._nextButton.Location = new System.Drawing.Point(254, 224);
            this._nextButton.Name = "_nextButton";
            this._nextButton.Size = new System.Drawing.Size(75, 23);
            this._nextButton.TabIndex = 0;
            this._nextButton.Click += new EventHandler(_nextButton_Click);
            this._cancelButton.Location = new System.Drawing.Point(341, 224);
            this._cancelButton.Name = "_cancelButton";
            this._cancelButton.Size = new System.Drawing.Size(75, 23);
            this._cancelButton.TabIndex = 2;
            this._cancelButton.Text = "Cancel";
            this._cancelButton.Click += new EventHandler(_cancelButton_Click);
            this.ClientSize = new System.Drawing.Size(428, 259);
            this.Controls.Add(this._pagePanel);
            this.Controls.Add(this._previousButton);
            this.Controls.Add(this._nextButton);
            this.Controls.Add(this._cancelButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "WizardForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "License Key Register Wizard";
            this.ResumeLayout(false);
        }

        [STAThread]
        static void Main(string[] args)
        {
            // Installer mode is on only when some argument equals /installer exactly. The
            // comparison is case-sensitive, so /Installer does not count.
            Application.Run(new WizardForm(Array.IndexOf(args, "/installer") >= 0));
        }

        private void _previousButton_Click(object sender, EventArgs e)
        {
            _currentNode.GoToPrevious();
        }

        private void _nextButton_Click(object sender, EventArgs e)
        {
            _currentNode.GoToNext();
        }

        private void _cancelButton_Click(object sender, EventArgs e)
        {
            _currentNode.Cancel();
        }

        public void ShowPage(WizardPage page)
        {
            // Skipped on the first call, when no page is shown yet. On later calls the old page is
            // deactivated before it is removed.
            if (_currentPage != null)
            {
                _currentPage.Deactivate();
                _pagePanel.Controls.Remove(_currentPage);
            }

            _currentPage = page;
            // The page is added to the panel before Activate is called, so it is already parented
            // when it activates.
            _pagePanel.Controls.Add(page);
            page.Activate();
        }

        public IDictionary<NodeId, WizardNode> Nodes
        {
            get { return _nodes; }
        }

        public WizardNode CurrentNode
        {
            get { return _currentNode; }
            set { _currentNode = value; }
        }

        public bool InstallerMode
        {
            get { return _installerMode; }
        }

        public bool NextButtonEnabled
        {
            get { return _nextButton.Enabled; }
            set { _nextButton.Enabled = value; }
        }

        public bool PreviousButtonEnabled
        {
            get { return _previousButton.Enabled; }
            set { _previousButton.Enabled = value; }
        }

        public bool CancelButtonEnabled
        {
            get { return _cancelButton.Enabled; }
            set { _cancelButton.Enabled = value; }
        }

        public string NextButtonText
        {
            get { return _nextButton.Text; }
            set { _nextButton.Text = value; }
        }
    }
}
