/*
 * Runs the wizard as a set of nodes, each owning at most one page. Activate makes a node current,
 * resets the Next, Previous and Cancel buttons and shows the node's page. GoToNext and
 * GoToPrevious look up another node by id in Context.Wizard.Nodes and activate it. Nodes pass data
 * to each other through Context: SelectedProducts, RequestResults with RequestResultIndex and
 * SelectedLicenses, ProductIndex and PathForLicFiles. From ChooseAction, five branches run (web
 * request, manual entry, view, unregister, save to LIC files), and each one ends back at
 * ChooseAction or, for the two key-writing branches in installer mode, closes the wizard.
 */
using System;
using System.Text;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    public class WizardNode
    {
        private NodeId _id;

        protected WizardNode(NodeId id)
        {
            _id = id;
        }

        /// <summary>
        /// Marks this node as current and restores the default button state: everything enabled and
        /// Next labelled "Next". Overrides that adjust buttons call this first and then change what
        /// they need, so calling it later would undo their changes.
        /// </summary>
        public virtual void Activate()
        {
            Context.Wizard.CurrentNode = this;
            Context.Wizard.NextButtonEnabled = true;
            Context.Wizard.PreviousButtonEnabled = true;
            Context.Wizard.CancelButtonEnabled = true;
            Context.Wizard.NextButtonText = "Next";
        }

        /// <summary>
        /// Empty by default, so calling it on a node that does not override it leaves the wizard
        /// where it is.
        /// </summary>
        public virtual void GoToNext()
        { }

        public virtual void GoToPrevious()
        { }

        /// <summary>
        /// Default Cancel abandons the current branch and returns to the action choice. Values
        /// already stored in Context are left as they are.
        /// </summary>
        public virtual void Cancel()
        {
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }

        public NodeId Id
        {
            get { return _id; }
        }
    }

    /// <summary>
    /// Start of every branch. Previous and Cancel are disabled here because there is no earlier
    /// step to return to.
    /// </summary>
    public class ChooseActionNode : WizardNode
    {
        private ChooseActionPage _page = new ChooseActionPage();

        public ChooseActionNode()
            : base(NodeId.ChooseAction)
        { }

        public override void Activate()
        {
            base.Activate();
            Context.Wizard.PreviousButtonEnabled = false;
            Context.Wizard.CancelButtonEnabled = false;
            Context.Wizard.ShowPage(_page);
        }

        public override void GoToNext()
        {
            // Resets the product selection to all products before branching.
            // ChooseProductsNode.Activate preselects Context.SelectedProducts, so every branch's
            // product list starts fully checked instead of holding a previous run's choice.
            Context.SelectedProducts = Context.Products.toArray();
            // The case numbers must match ChooseActionPage.SelectedActionIndex: 0 web request, 1
            // manual entry, 2 view, 3 unregister, 4 save to LIC files.
            switch (_page.SelectedActionIndex)
            {
                case (0):
                    Context.Wizard.Nodes[NodeId.ChooseProductsForWebRequest].Activate();
                    break;
                case (1):
                    Context.Wizard.Nodes[NodeId.ManualKeysInputInfo].Activate();
                    break;
                case (2):
                    Context.Wizard.Nodes[NodeId.ViewRegisteredKeys].Activate();
                    break;
                case (3):
                    Context.Wizard.Nodes[NodeId.ChooseProductsForUnregister].Activate();
                    break;
                case (4):
                    Context.Wizard.Nodes[NodeId.ChooseProductsForSaveToLicFiles].Activate();
                    break;
                default:
                    throw new ApplicationException("Internal application state error. SelectedActionIndex is out of range.");
            }
        }
    }

    /// <summary>
    /// Walks the web request results and stops only at products whose result offers more than one
    /// license, so the user can pick one. Products with a null list or a single license are skipped
    /// and keep the default choice 0 that EnterEmailAndPasswordNode puts into SelectedLicenses.
    /// </summary>
    public class ChooseLicenseNode : WizardNode
    {
        /// <summary>
        /// Position in RequestResults and SelectedProducts of the product on screen. It can run
        /// ahead of Context.RequestResultIndex when products are skipped.
        /// </summary>
        int _index;

        private ChooseLicensePage _page = new ChooseLicensePage();

        public ChooseLicenseNode()
            : base(NodeId.ChooseLicense)
        { }

        public override void Activate()
        {
            // An index equal to the array length is accepted, because GoToNext produces it after
            // the last product. The scan below then reaches the end at once and opens the results
            // page.
            if (Context.RequestResultIndex < 0 || Context.RequestResultIndex > Context.RequestResults.Length)
                throw new PopupException("Unexpected error. Invalid internal state. LicenseIndex is invalid.");

            base.Activate();

            _index = Context.RequestResultIndex;

            // Example: license counts 1, 3 and null with start index 0 stop the scan at 1. After
            // Next, the scan starts at 2, skips the null entry, reaches 3, which equals Length,
            // and opens the results page.
            while (_index < Context.RequestResults.Length)
            {
                if (Context.RequestResults[_index].Licenses != null && Context.RequestResults[_index].Licenses.Length > 1)
                    break;

                _index++;
            }

            if (_index == Context.RequestResults.Length)
            {
                Context.Wizard.Nodes[NodeId.RequestResults].Activate();
                return;
            }

            // SelectedProducts and RequestResults share one order, because RequestLicenseKeys
            // builds one result per selected product at the same index.
            _page.LabelText = Context.SelectedProducts[_index].Name;
            _page.Licenses = Context.RequestResults[_index].Licenses;
            _page.SelectedLicenseIndex = Context.SelectedLicenses[_index];
            Context.Wizard.ShowPage(_page);
        }

        /// <summary>
        /// Stores the choice and then re-activates this same node from the next index, so the scan
        /// in Activate finds the next product that needs a choice.
        /// </summary>
        public override void GoToNext()
        {
            Context.SelectedLicenses[_index] = _page.SelectedLicenseIndex;
            Context.RequestResultIndex = _index + 1;
            Context.Wizard.Nodes[NodeId.ChooseLicense].Activate();
        }

        /// <summary>
        /// Searches backwards from the current product for the previous one with several licenses.
        /// If there is none, it returns to the credentials page, where a new Next requests keys
        /// again and resets every choice to 0.
        /// </summary>
        public override void GoToPrevious()
        {
            int i = _index - 1;

            for (; i >= 0; i--)
                if (Context.RequestResults[i].Licenses != null && Context.RequestResults[i].Licenses.Length > 1)
                    break;

            if (i < 0)
            {
                Context.Wizard.Nodes[NodeId.EnterEmailAndPassword].Activate();
                return;
            }

            Context.RequestResultIndex = i;
            Context.Wizard.Nodes[NodeId.ChooseLicense].Activate();
        }
    }

    public class ChoosePathForLicFilesNode : WizardNode
    {
        ChoosePathForLicFilesPage _page;

        public ChoosePathForLicFilesNode()
            : base(NodeId.ChoosePathForLicFiles)
        {
            _page = new ChoosePathForLicFilesPage();
        }

        public override void Activate()
        {
            base.Activate();
            Context.Wizard.ShowPage(_page);
            // The path is reset to the process's current directory on every activation, after the
            // page is shown, so a path chosen earlier is not kept.
            _page.PathForLicFiles = System.IO.Directory.GetCurrentDirectory();
        }

        public override void GoToNext()
        {
            // SaveToLicFilesNode does all its saving inside Activate, so the path has to be stored
            // in Context before that node is activated.
            Context.PathForLicFiles = _page.PathForLicFiles;
            Context.Wizard.Nodes[NodeId.SaveToLicFiles].Activate();
        }

        public override void GoToPrevious()
        {
            Context.Wizard.Nodes[NodeId.ChooseProductsForSaveToLicFiles].Activate();
        }
    }

    /// <summary>
    /// Shared base for the four product-choice steps. Next refuses an empty selection with a
    /// message and otherwise stores the checked products in Context. Subclasses call base.GoToNext
    /// and move on only when SelectedProductCount is positive, which repeats the check so a refused
    /// Next stays on this page.
    /// </summary>
    public class ChooseProductsNode : WizardNode
    {
        protected ChooseProductsPage _page;

        protected ChooseProductsNode(NodeId id)
            : base(id)
        {
            _page = new ChooseProductsPage();
            // Each node creates its own page in the constructor, so the handler is attached
            // exactly once per page.
            _page.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(ItemCheckHandler);
        }

        public override void Activate()
        {
            base.Activate();
            Context.Wizard.ShowPage(_page);

            // A null selection leaves whatever the page already has checked.
            if (Context.SelectedProducts != null)
                _page.SelectedProducts = Context.SelectedProducts;
        }

        public override void GoToNext()
        {
            if (_page.SelectedProductCount < 1)
            {
                Context.ShowErrorMessage("Please select at least one product to continue.", _page);
                return;
            }

            Context.SelectedProducts = _page.SelectedProducts;
        }

        public override void GoToPrevious()
        {
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }

        /// <summary>
        /// Disables Next when this change would uncheck the last checked product. The condition
        /// reads SelectedProductCount as the count before the change, so a count of 1 with a
        /// Checked-to-Unchecked change means none would remain. Any other change re-enables Next.
        /// </summary>
        private void ItemCheckHandler(object sender, System.Windows.Forms.ItemCheckEventArgs e)
        {
            if (_page.SelectedProductCount == 1 && e.CurrentValue == System.Windows.Forms.CheckState.Checked
                && e.NewValue == System.Windows.Forms.CheckState.Unchecked)
                Context.Wizard.NextButtonEnabled = false;
            else
                Context.Wizard.NextButtonEnabled = true;
        }
    }

    public class ChooseProductsForWebRequestNode : ChooseProductsNode
    {
        public ChooseProductsForWebRequestNode()
            : base(NodeId.ChooseProductsForWebRequest)
        {
            // The list is filled once from Context.Products, when the node is created, so it shows
            // every product. The unregister and save nodes instead refill a filtered list on each
            // activation.
            _page.Fill(Context.Products);
            _page.CaptionText = "Check products to get license keys for:";
        }

        public override void GoToNext()
        {
            base.GoToNext();

            if (_page.SelectedProductCount > 0)
                Context.Wizard.Nodes[NodeId.EnterEmailAndPassword].Activate();
        }
    }

    public class ChooseProductsForManualInputNode : ChooseProductsNode
    {
        public ChooseProductsForManualInputNode()
            : base(NodeId.ChooseProductsForManualInput)
        {
            _page.Fill(Context.Products);
            _page.CaptionText = "Check products to enter license keys for:";
        }

        public override void GoToPrevious()
        {
            Context.Wizard.Nodes[NodeId.ManualKeysInputInfo].Activate();
        }

        public override void GoToNext()
        {
            base.GoToNext();

            if (_page.SelectedProductCount > 0)
            {
                // Key entry starts at the first selected product, and ManualKeysInputNode advances
                // ProductIndex itself from there.
                Context.ProductIndex = 0;
                Context.Wizard.Nodes[NodeId.ManualKeysInput].Activate();
            }
        }
    }

    public class ChooseProductsForUnregister : ChooseProductsNode
    {
        public ChooseProductsForUnregister()
            : base(NodeId.ChooseProductsForUnregister)
        {
            _page.CaptionText = "Check products which you want to unregister:";
        }

        public override void Activate()
        {
            // Refills the list on every activation with registered products only. If none qualify,
            // it shows a message and returns to the action choice without calling base.Activate,
            // so the empty page is never shown.
            _page.FilteredFill(Context.Products, new ChooseProductsPage.FilterPredicate(FilterUnregisteredProducts));

            if (_page.ProductCount > 0)
            {
                base.Activate();
                return;
            }

            Context.ShowInformationMessage("There are no registered license keys.", _page);
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }

        public override void GoToNext()
        {
            base.GoToNext();

            if (_page.SelectedProductCount > 0)
                Context.Wizard.Nodes[NodeId.UnregisterKeys].Activate();
        }

        private bool FilterUnregisteredProducts(ProductInfo pi)
        {
            return pi.IsRegistered;
        }
    }

    public class ChooseProductsForSaveToLicFiles : ChooseProductsNode
    {
        public ChooseProductsForSaveToLicFiles()
            : base(NodeId.ChooseProductsForSaveToLicFiles)
        {
            _page.CaptionText = "Check license keys which you want to save to LIC files:";
        }

        /// <summary>
        /// Same pattern as the unregister choice: only registered products are listed, and an empty
        /// list sends the user back to the action choice.
        /// </summary>
        public override void Activate()
        {
            _page.FilteredFill(Context.Products, new ChooseProductsPage.FilterPredicate(FilterProducts));

            if (_page.ProductCount > 0)
            {
                base.Activate();
                return;
            }

            Context.ShowInformationMessage("There are no registered license keys.", _page);
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }


        public override void GoToNext()
        {
            base.GoToNext();

            if (_page.SelectedProductCount > 0)
                Context.Wizard.Nodes[NodeId.ChoosePathForLicFiles].Activate();
        }

        private bool FilterProducts(ProductInfo pi)
        {
            return pi.IsRegistered;
        }

    }

    public class EnterEmailAndPasswordNode : WizardNode
    {
        private EnterEmailAndPasswordPage _page = new EnterEmailAndPasswordPage();

        public EnterEmailAndPasswordNode()
            : base(NodeId.EnterEmailAndPassword)
        {
        }

        public override void Activate()
        {
            base.Activate();
            // The password is cleared every time the page is shown; the email keeps its previous
            // value.
            _page.Password = "";
            Context.Wizard.ShowPage(_page);
        }

        /// <summary>
        /// With valid input, requests keys for every selected product and starts the license-choice
        /// walk at index 0. The new int array sets every choice to the first license. Any exception
        /// shows a message and returns to the action choice, which drops the rest of the branch.
        /// </summary>
        public override void GoToNext()
        {
            try
            {
                // IsEmailValid has already shown its own message, and returning here keeps the
                // user on this page to correct the address.
                if (!IsEmailValid(_page.Email) || !IsPasswordValid(_page.Password))
                    return;

                RequestLicenseKeys(_page.Email, _page.Password, _page.RequestTrial);

                Context.RequestResultIndex = 0;
                Context.SelectedLicenses = new int[Context.RequestResults.Length];
                Context.Wizard.Nodes[NodeId.ChooseLicense].Activate();
            }
            catch (PopupException ex)
            {
                Context.ShowErrorMessage(ex.Message, _page);
                Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
            }
            catch (Exception ex)
            {
                Context.ShowErrorMessage(String.Format("Unexpected error occurred. ({0})", ex.Message), _page);
                Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
            }
        }

        public override void GoToPrevious()
        {
            Context.Wizard.Nodes[NodeId.ChooseProductsForWebRequest].Activate();
        }

        private bool IsEmailValid(string email)
        {
            // Allows leading and trailing whitespace. The local part is one or more dot-separated
            // segments without brackets, quotes, commas, semicolons, colons, spaces or @. The
            // domain is either a bracketed dotted four-number literal or dot-terminated labels
            // followed by a letters-only ending of two or more characters. A new Regex is built on
            // every call.
            string patternStrict = @"^[\s]*([^<>()[\]\\.,;:\s@\""]+(\.[^<>()[\]\\.,;:\s@\""]+)*)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\])|(([a-zA-Z\-0-9]+\.)+[a-zA-Z]{2,}))[\s]*$";
            System.Text.RegularExpressions.Regex reStrict = new System.Text.RegularExpressions.Regex(patternStrict);

            if (!reStrict.IsMatch(email))
            {
                Context.ShowErrorMessage("Invalid email format.", _page);
                return false;
            }

            return true;
        }

        private bool IsPasswordValid(string password)
        {
            return true;
        }

        /// <summary>
        /// Hashes the UTF-16 little-endian bytes (Encoding.Unicode) with MD5 and returns 32
        /// lowercase hex digits, two per byte. This hash, not the typed password, is what goes to
        /// the web service.
        /// </summary>
        private string GetMD5Hash(string value)
        {
            System.Security.Cryptography.MD5 provider = System.Security.Cryptography.MD5.Create();
            provider.Initialize();
            byte[] bytes = provider.ComputeHash(System.Text.Encoding.Unicode.GetBytes(value));

            System.Text.StringBuilder hash = new System.Text.StringBuilder(bytes.Length * 2);

            foreach (byte b in bytes)
                hash.AppendFormat(b.ToString("x2"));

            return hash.ToString();
        }

        // Sends requests for license keys of the selected products and stores the results
        private void RequestLicenseKeys(string email, string password, bool requestTrial)
        {
            // Clearing first means a request that throws leaves RequestResults null instead of
            // holding results from an earlier run, because the new array is stored only at the
            // end.
            ClearRequestResults();

            // One result per selected product, in the same order; ChooseLicenseNode and
            // RequestResultsNode index both arrays with the same i.
            LicenseKeyRequestResult[] requestResults = new LicenseKeyRequestResult[Context.SelectedProducts.Length];

            Dalrivex.LicenseKeyRegisterWizard.com.dalrivex.www.LicenseRequest requester = new Dalrivex.LicenseKeyRegisterWizard.com.dalrivex.www.LicenseRequest();
            for (int i = 0; i < Context.SelectedProducts.Length; i++)
            {

                requestResults[i] = new LicenseKeyRequestResult();
                // A product may list several component ids. Each gets its own request, and all the
                // replies are merged into the product's single result through Union. With no
                // component ids no request is sent, and the result stays as freshly constructed.
                for (int j = 0; j < Context.SelectedProducts[i].ComponentIds.Length; j++)
                {
                    com.dalrivex.www.LicenseKeyRequestResult res = requester.RequestLicense(
                        email, GetMD5Hash(password),
                        Context.SelectedProducts[i].Id, Context.SelectedProducts[i].ComponentIds[j],
                        Context.SelectedProducts[i].Version, requestTrial);

                    requestResults[i].Union(res);

                    // A trial request sends only the first component id of each product.
                    if (requestTrial)
                        break;
                }
            }

            Context.RequestResults = requestResults;
        }

        private void ClearRequestResults()
        {
            Context.RequestResultIndex = -1;
            Context.RequestResults = null;
        }
    }

    public class ManualKeysInputConfirmNode : WizardNode
    {
        private ManualKeysInputConfirmPage _page = new ManualKeysInputConfirmPage();

        public ManualKeysInputConfirmNode()
            : base(NodeId.ManualKeysInputConfirmation)
        { }

        public override void Activate()
        {
            base.Activate();
            _page.SetContent(Context.SelectedProducts);
            Context.Wizard.ShowPage(_page);
            // Set after base.Activate, which would otherwise reset the caption to "Next".
            Context.Wizard.NextButtonText = "Finish";
        }

        /// <summary>
        /// Writes each entered key and then reads it back. An error stops at the failing product,
        /// so later products are not written. Either way, the finally block closes the wizard in
        /// installer mode or returns to the action choice.
        /// </summary>
        public override void GoToNext()
        {
            try
            {
                foreach (ProductInfo pi in Context.SelectedProducts)
                {
                    pi.WriteLicenseKey();
                    pi.ReadLicenseKey();
                }

            }
            catch (PopupException ex)
            {
                Context.ShowErrorMessage(String.Format("Unexpected error occurred. {0}", ex.Message), _page);
            }
            catch (Exception ex)
            {
                Context.ShowErrorMessage(ex.Message, _page);
            }
            finally
            {
                if (Context.Wizard.InstallerMode)
                    Context.Wizard.Close();
                else
                    Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
            }
        }

        public override void GoToPrevious()
        {
            // Going back resumes at the last product's key input.
            Context.ProductIndex = Context.SelectedProducts.Length - 1;
            Context.Wizard.Nodes[NodeId.ManualKeysInput].Activate();
        }
    }

    public class ManualKeysInputInfoNode : WizardNode
    {
        private ManualKeysInputInfo _page = new ManualKeysInputInfo();

        public ManualKeysInputInfoNode()
            : base(NodeId.ManualKeysInputInfo)
        { }

        public override void Activate()
        {
            base.Activate();
            Context.Wizard.ShowPage(_page);
        }

        public override void GoToNext()
        {
            Context.Wizard.Nodes[NodeId.ChooseProductsForManualInput].Activate();
        }

        public override void GoToPrevious()
        {
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }

    }

    public class ManualKeysInputNode : WizardNode
    {
        private ManualKeysInputPage _page = new ManualKeysInputPage();

        public ManualKeysInputNode()
            : base(NodeId.ManualKeysInput)
        { }

        /// <summary>
        /// Shows key entry for the product at Context.ProductIndex. Once the index reaches the
        /// number of selected products, control passes to the confirmation page. Example: with 2
        /// products, indices 0 and 1 show this page and index 2 shows the confirmation.
        /// </summary>
        public override void Activate()
        {
            base.Activate();

            if (Context.ProductIndex == Context.SelectedProducts.Length)
            {
                Context.Wizard.Nodes[NodeId.ManualKeysInputConfirmation].Activate();
                return;
            }

            ProductInfo pi = Context.SelectedProducts[Context.ProductIndex];
            _page.TextLabel = pi.Name;

            // Pre-fills the box with the product's current key, so going back shows what was typed
            // earlier.
            _page.LicenseKey = pi.LicenseKey;

            Context.Wizard.ShowPage(_page);
            // Focus is set after ShowPage, because a control that is not yet visible cannot take
            // focus.
            _page.LicenseTextBox.Focus();
        }

        public override void GoToNext()
        {
            // The trimmed text is used only to reject blank input; the stored key is the untrimmed
            // text.
            string label = _page.LicenseKey.Trim();

            if (label.Length < 1)
            {
                Context.ShowErrorMessage("License key cannot be empty.", _page);
                return;
            }

            Context.SelectedProducts[Context.ProductIndex].LicenseKey = _page.LicenseKey;
            Context.ProductIndex++;
            Context.Wizard.Nodes[NodeId.ManualKeysInput].Activate();
        }

        public override void GoToPrevious()
        {
            // Back from the first product returns to the product choice instead of decrementing
            // below zero.
            if (Context.ProductIndex == 0)
            {
                Context.Wizard.Nodes[NodeId.ChooseProductsForManualInput].Activate();
                return;
            }

            Context.ProductIndex--;
            Context.Wizard.Nodes[NodeId.ManualKeysInput].Activate();
        }
    }

    public class RequestResultsNode : WizardNode
    {
        private RequestResultPage _page = new RequestResultPage();

        public RequestResultsNode()
            : base(NodeId.RequestResults)
        { }

        public override void Activate()
        {
            base.Activate();

            // The loops below index both arrays with the same i, so their lengths must be equal.
            if (Context.SelectedProducts.Length != Context.SelectedLicenses.Length)
                throw new PopupException("Unexpected error. Invalid internal state.");

            String[] productNames = new String[Context.SelectedProducts.Length];
            String[] msg = new String[Context.SelectedProducts.Length];

            for (int i = 0; i < productNames.Length; i++)
            {
                productNames[i] = Context.SelectedProducts[i].Name;

                // A product counts as successful when its result has a license list. The message
                // then shows the description of the chosen license, or of license 0 if no choice
                // was offered; otherwise it shows the failure text from the result.
                if (Context.RequestResults[i].Licenses != null)
                    msg[i] = string.Format("Success. {0}", Context.RequestResults[i].Licenses[Context.SelectedLicenses[i]].Description);
                else
                    msg[i] = string.Format("Failed. {0}", Context.RequestResults[i].MessageText);
            }

            _page.SetContent(productNames, msg);
            Context.Wizard.NextButtonText = "Finish";
            Context.Wizard.ShowPage(_page);
        }

        /// <summary>
        /// Writes and reads back the chosen key of each successful product and skips the failed
        /// ones. An error stops the loop at that product. Context is reset and the wizard closes or
        /// returns to the start in every case.
        /// </summary>
        public override void GoToNext()
        {
            try
            {
                for (int i = 0; i < Context.SelectedProducts.Length; i++)
                {
                    if (Context.RequestResults[i].Licenses != null)
                    {
                        ProductInfo pi = Context.SelectedProducts[i];
                        pi.LicenseKey = Context.RequestResults[i].Licenses[Context.SelectedLicenses[i]].Key;
                        pi.WriteLicenseKey();
                        pi.ReadLicenseKey();
                    }
                }
            }
            catch (PopupException ex)
            {
                Context.ShowErrorMessage(ex.Message, _page);
            }
            catch (Exception ex)
            {
                Context.ShowErrorMessage(String.Format("Unexpected error. {0}", ex.Message), _page);
            }
            finally
            {
                Context.ResetState();

                if (Context.Wizard.InstallerMode)
                    Context.Wizard.Close();
                else
                    Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
            }
        }

        public override void GoToPrevious()
        {
            // Back goes to the last product that offered a choice of licenses, or to the
            // credentials page if none did.
            int i = Context.RequestResults.Length - 1;

            for (; i >= 0; i--)
                if (Context.RequestResults[i].Licenses != null && Context.RequestResults[i].Licenses.Length > 1)
                    break;

            if (i < 0)
            {
                Context.Wizard.Nodes[NodeId.EnterEmailAndPassword].Activate();
                return;
            }

            Context.RequestResultIndex = i;
            Context.Wizard.Nodes[NodeId.ChooseLicense].Activate();
        }
    }

    /// <summary>
    /// Has no page. Activate saves every selected product's key to a LIC file, reports the outcome
    /// in a message box and returns to the action choice straight away. For that reason Next,
    /// Previous and Cancel throw.
    /// </summary>
    public class SaveToLicFilesNode : WizardNode
    {
        public SaveToLicFilesNode()
            : base(NodeId.SaveToLicFiles)
        { }

        public override void Activate()
        {
            base.Activate();

            try
            {
                // A failure stops at the failing product. Products before it stay saved, and the
                // summary message is not shown.
                foreach (ProductInfo pi in Context.SelectedProducts)
                    pi.SaveKeyToLicFile();

                StringBuilder sb = new StringBuilder("License keys for following products have been saved into files:\n");
                foreach (ProductInfo pi in Context.SelectedProducts)
                    sb.AppendFormat("     {0}\n", pi.Name);

                Context.ShowInformationMessage(sb.ToString(), null);
            }
            catch (System.IO.DirectoryNotFoundException ex)
            {
                // A missing directory is reported as information rather than as an error.
                Context.ShowInformationMessage(ex.Message, null);
            }
            catch (PopupException ex)
            {
                Context.ShowErrorMessage(ex.Message, null);
            }
            catch (Exception ex)
            {
                Context.ShowErrorMessage(string.Format("Unexpected error. {0}", ex.Message), null);
            }
            finally
            {
                Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
            }
        }

        public override void GoToNext()
        {
            throw new ApplicationException("Internal state error. This method shouldn't be invoked.");
        }

        public override void GoToPrevious()
        {
            throw new ApplicationException("Internal state error. This method shouldn't be invoked.");
        }

        public override void Cancel()
        {
            throw new ApplicationException("Internal state error. This method shouldn't be invoked.");
        }
    }

    /// <summary>
    /// Like SaveToLicFilesNode, it does its whole job inside Activate: it unregisters and re-reads
    /// each selected product, lists them in a message and returns to the action choice.
    /// </summary>
    public class UnregisterKeysNode : WizardNode
    {
        public UnregisterKeysNode()
            : base(NodeId.UnregisterKeys)
        { }

        public override void Activate()
        {
            base.Activate();

            try
            {
                // A failure stops the loop, so later products are not unregistered and the summary
                // message is skipped.
                foreach (ProductInfo pi in Context.SelectedProducts)
                {
                    pi.UnregisterLicenseKey();
                    pi.ReadLicenseKey();
                }
                StringBuilder sb = new StringBuilder("License keys for following products have been unregistered:\n");
                foreach (ProductInfo pi in Context.SelectedProducts)
                    sb.AppendFormat("     {0}\n", pi.Name);

                Context.ShowInformationMessage(sb.ToString(), null);
            }
            catch (PopupException ex)
            {
                Context.ShowErrorMessage(ex.Message, null);
            }
            catch (Exception ex)
            {
                Context.ShowErrorMessage(string.Format("Unexpected error. {0}", ex.Message), null);
            }
            finally
            {
                Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
            }
        }

        public override void GoToNext()
        {
            throw new ApplicationException("Internal state error. This method shouldn't be invoked.");
        }

        public override void GoToPrevious()
        {
            throw new ApplicationException("Internal state error. This method shouldn't be invoked.");
        }

        public override void Cancel()
        {
            throw new ApplicationException("Internal state error. This method shouldn't be invoked.");
        }
    }

    public class ViewRegisteredKeysNode : WizardNode
    {
        ViewRegisteredKeysPage _page = new ViewRegisteredKeysPage();

        public ViewRegisteredKeysNode()
            : base(NodeId.ViewRegisteredKeys)
        { }

        public override void Activate()
        {
            base.Activate();

            // Every product's key is read again before listing, so changes made in other branches
            // during the session appear here.
            foreach (ProductInfo pi in Context.Products)
                pi.ReadLicenseKey();

            _page.SetContent(Context.Products);

            // ProductCount is set by SetContent from the products passed in. With none to show, a
            // message replaces the page and the wizard returns to the action choice.
            if (_page.ProductCount > 0)
            {
                Context.Wizard.ShowPage(_page);
                // Set after base.Activate, which resets the caption; every button on this page
                // simply returns to the action choice.
                Context.Wizard.NextButtonText = "Finish";
                return;
            }

            Context.ShowInformationMessage("There is no registered license keys.", _page);
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }

        public override void GoToNext()
        {
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }

        public override void GoToPrevious()
        {
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }

        public override void Cancel()
        {
            Context.Wizard.Nodes[NodeId.ChooseAction].Activate();
        }
    }
}
