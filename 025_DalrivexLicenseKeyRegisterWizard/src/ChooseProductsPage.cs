/*
 * A wizard page that lists products by Name in a checked list box, optionally filtered, and lets
 * the user tick the ones wanted. SelectedProducts reads and sets the ticks, and ItemCheck passes
 * the list box's event through.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class ChooseProductsPage : WizardPage
    {
        public delegate bool FilterPredicate(ProductInfo product);

        private System.Windows.Forms.Label _captionLabel;
        private System.Windows.Forms.CheckedListBox _productsListBox;

        public ChooseProductsPage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this._captionLabel = new System.Windows.Forms.Label();
            this._productsListBox = new System.Windows.Forms.CheckedListBox();
            this.SuspendLayout();
            this._captionLabel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this._captionLabel.Location = new System.Drawing.Point(0, 8);
            this._captionLabel.Name = "_captionLabel";
            this._captionLabel.Size = new System.Drawing.Size(404, 23);
            this._productsListBox.CheckOnClick = true;
            this._productsListBox.DisplayMember = "Name";
            this._productsListBox.Location = new System.Drawing.Point(0, 32);
            this._productsListBox.Name = "_productsListBox";
            this._productsListBox.Size = new System.Drawing.Size(404, 164);
            this._productsListBox.TabIndex = 0;
            this.Controls.Add(this._productsListBox);
            this.Controls.Add(this._captionLabel);
            this.Name = "ChooseProductsPage";
            this.Size = new System.Drawing.Size(404, 200);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Raised before a product's check changes.
        /// </summary>
        public event ItemCheckEventHandler ItemCheck
        {
            // Handlers attach directly to the list box, whose ItemCheck fires before the new state
            // is applied, so inside a handler CheckedItems and SelectedProductCount still show the
            // old state.
            add { _productsListBox.ItemCheck += value; }
            remove { _productsListBox.ItemCheck -= value; }
        }

        public void Fill(IEnumerable<ProductInfo> products)
        {
            FilteredFill(products, null);
        }

        /// <summary>
        /// Lists the products that the filter passes (all of them without a filter).
        /// </summary>
        public void FilteredFill(IEnumerable<ProductInfo> products, FilterPredicate filter)
        {
            // Filling clears the list first, so earlier ticks are lost.
            _productsListBox.Items.Clear();
            foreach (ProductInfo pi in products)
            {
                if (filter == null || filter(pi))
                    _productsListBox.Items.Add(pi);
            }
        }

        public string CaptionText
        {
            get { return _captionLabel.Text; }
            set { _captionLabel.Text = value; }
        }

        /// <summary>
        /// The checked products; setting it checks the listed products that are in the array.
        /// </summary>
        public ProductInfo[] SelectedProducts
        {
            get
            {
                ProductInfo[] products = new ProductInfo[_productsListBox.CheckedItems.Count];
                _productsListBox.CheckedItems.CopyTo(products, 0);
                return products;
            }
            set
            {
                for (int i = 0; i < _productsListBox.Items.Count; i++)
                    _productsListBox.SetItemChecked(i, Array.IndexOf(value, _productsListBox.Items[i]) >= 0);
            }
        }

        public int SelectedProductCount
        {
            get { return _productsListBox.CheckedItems.Count; }
        }

        public int ProductCount
        {
            get { return _productsListBox.Items.Count; }
        }
    }
}
