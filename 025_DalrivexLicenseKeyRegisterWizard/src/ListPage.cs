/*
 * Each subclass passes its caption and column titles to the protected constructor, then refills
 * the list by calling Clear and then AddRow once per row.
 */
using System.Windows.Forms;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    /// <summary>
    /// A page that lists products in two columns under a caption: the base of the pages that
    /// show keys and results.
    /// </summary>
    public class ListPage : WizardPage
    {
        private System.Windows.Forms.Label _captionLabel;
        private System.Windows.Forms.ListView _listView;

        protected ListPage(string caption, string firstColumn, string secondColumn)
        {
            InitializeComponent();
            _captionLabel.Text = caption;
            // The column widths are 150 and 246, which add up to 396, so together they fit within
            // the 404-pixel-wide list view.
            _listView.Columns.Add(firstColumn, 150, HorizontalAlignment.Left);
            _listView.Columns.Add(secondColumn, 246, HorizontalAlignment.Left);
        }

        private void InitializeComponent()
        {
            this._captionLabel = new System.Windows.Forms.Label();
            this._listView = new System.Windows.Forms.ListView();
            this.SuspendLayout();
            this._captionLabel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this._captionLabel.Location = new System.Drawing.Point(0, 8);
            this._captionLabel.Name = "_captionLabel";
            this._captionLabel.Size = new System.Drawing.Size(404, 32);
            this._listView.FullRowSelect = true;
            this._listView.Location = new System.Drawing.Point(0, 40);
            this._listView.Name = "_listView";
            this._listView.Size = new System.Drawing.Size(404, 156);
            this._listView.TabIndex = 0;
            this._listView.View = System.Windows.Forms.View.Details;
            this.Controls.Add(this._listView);
            this.Controls.Add(this._captionLabel);
            this.Size = new System.Drawing.Size(404, 200);
            this.ResumeLayout(false);
        }

        protected void Clear()
        {
            _listView.Items.Clear();
        }

        protected void AddRow(string first, string second)
        {
            _listView.Items.Add(new ListViewItem(new string[] { first, second }));
        }

        /// <summary>
        /// Counts the rows now shown, not the products in Context, so it is zero after Clear until
        /// rows are added again.
        /// </summary>
        public int ProductCount
        {
            get { return _listView.Items.Count; }
        }
    }
}
