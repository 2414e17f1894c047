/*
 * Drives the licence-key wizard form on screen by clicking its buttons and setting its private
 * controls through reflection, then checks where the typed key ended up through a subclass of the
 * add-on's licence provider. Field walks the class chain for private fields, Page reads the
 * current node's _page, and Click presses a button while a WinForms timer closes any message box
 * and collects its text. Each test starts a wizard with Start, and Dispose removes the add-on's
 * key again, so keys written by one test do not carry into the next.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Reflection;
using System.Windows.Forms;
using Dalrivex.GraphicsMill.Licensing;
using Dalrivex.LicenseKeyRegisterWizard;
using Xunit;
using Proxy = Dalrivex.LicenseKeyRegisterWizard.com.dalrivex.www;

namespace CSharpTests
{
	/// <summary>
	/// The key wizard of 025, driven through its own buttons and pages, and the rules its jobs rest
	/// on. It writes only text typed in the tests, which the licence check refuses, and removes it.
	/// </summary>
	public class LicenseKeyRegisterWizardTests : IDisposable
	{
		/// <summary>
		/// Covers private and public instance members and is used for every reflective lookup here.
		/// </summary>
		private const BindingFlags Flags = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;
		/// <summary>
		/// The leading and trailing spaces show whether text was stored as typed: the registry copy
		/// keeps them, and reading the .lic file gives Typed.Trim().
		/// </summary>
		private const string Typed = " typed by hand ";

		/// <summary>
		/// Index 1 of the product list is the Advanced PSD add-on, as the rows checked below show.
		/// It is the only product these tests write keys for.
		/// </summary>
		private static readonly ProductInfo Psd = Context.Products[1];

		/// <summary>
		/// The Advanced PSD add-on's licence provider, with its lookups open to the tests.
		/// </summary>
		private class PsdProvider : AdvancedPsdLicenseProvider
		{
			/// <summary>
			/// Exposes the provider's protected lookups, so the tests see the stored key as the
			/// provider itself reads it.
			/// </summary>
			public string FromRegistry()
			{
				return ReadKeyFromRegistry();
			}

			public string FromFile(string directory)
			{
				return ReadKeyFromFile(directory);
			}
		}

		private WizardForm m_pWizard;

		/// <summary>
		/// xUnit calls this after each test. The key is unregistered and then read again, as
		/// Register reads after writing, and only then is the form disposed.
		/// </summary>
		public void Dispose()
		{
			Psd.UnregisterLicenseKey();
			Psd.ReadLicenseKey();
			m_pWizard.Dispose();
		}

		/// <summary>
		/// Registers the typed text for the Advanced PSD add-on, as the wizard does.
		/// </summary>
		private static void Register()
		{
			Psd.LicenseKey = Typed;
			// WriteLicenseKey stores the text set just before. ReadLicenseKey reloads it, so a
			// wizard started afterwards lists it.
			Psd.WriteLicenseKey();
			Psd.ReadLicenseKey();
		}

		private WizardForm Start(bool installerMode)
		{
			// Kept in m_pWizard so that Page, Click and Dispose can reach it. installerMode true
			// makes the form close after finishing.
			m_pWizard = new WizardForm(installerMode);
			m_pWizard.Show();
			return m_pWizard;
		}

		/// <summary>
		/// A private field of the object's class or of a base class.
		/// </summary>
		private static object Field(object target, string name)
		{
			// GetField with these flags does not return private fields declared on base classes,
			// hence the walk up BaseType. A name that no class declares runs past object and ends
			// in a NullReferenceException.
			Type type = target.GetType();
			while (type.GetField(name, Flags) == null)
				type = type.BaseType;
			return type.GetField(name, Flags).GetValue(target);
		}

		private object Page
		{
			// Reads the page of whichever node is current, so the result changes as Next moves on.
			get { return Field(m_pWizard.CurrentNode, "_page"); }
		}

		/// <summary>
		/// Clicks a button of the wizard, answers the message boxes that it shows and returns their texts.
		/// </summary>
		private List<string> Click(string button)
		{
			List<string> texts = new List<string>();
			// A WinForms Timer ticks on the UI thread's message loop, which keeps running while
			// the modal message box is open inside PerformClick, so the handler can close that
			// box.
			Timer timer = new Timer();
			timer.Interval = 50;
			// Each tick closes at most one message box and records its text, so a click that shows
			// several boxes gets one closed per 50 ms tick.
			timer.Tick += delegate
			{
				foreach (Form form in Application.OpenForms)
				{
					if (form.GetType().Name == "MessageBoxForm")
					{
						texts.Add((string)Field(form, "msgbox_text"));
						form.Close();
						return;
					}
				}
			};
			timer.Start();
			((Button)Field(m_pWizard, button)).PerformClick();
			// Stopped once the click returns, so any box shown later is not answered.
			timer.Stop();
			timer.Dispose();
			return texts;
		}

		private List<string> Next()
		{
			return Click("_nextButton");
		}

		private void ChooseAction(string radioButton)
		{
			((RadioButton)Field(Page, radioButton)).Checked = true;
			Next();
		}

		private void CheckOnly(ProductInfo product)
		{
			// == compares references with the product object, so CheckOnly(null) unchecks every
			// item.
			CheckedListBox list = (CheckedListBox)Field(Page, "_productsListBox");
			for (int i = 0; i < list.Items.Count; i++)
				list.SetItemChecked(i, list.Items[i] == product);
		}

		private string[] Rows()
		{
			List<string> rows = new List<string>();
			// Each row is the item text and its second column, joined as "product: detail".
			foreach (ListViewItem item in ((ListView)Field(Page, "_listView")).Items)
				rows.Add(item.Text + ": " + item.SubItems[1].Text);
			return rows.ToArray();
		}

		private void GoToKeyInput()
		{
			// The key box is reached in this order: choose manual entry, pass the next page, tick
			// only the PSD add-on, move on.
			ChooseAction("_enterManuallyRadioButton");
			Next();
			CheckOnly(Psd);
			Next();
		}

		private void TypeKeyAndFinish()
		{
			((TextBox)Field(Page, "_licenseTextBox")).Text = Typed;
			// With the key typed, the summary must list it with its spaces and offer Finish. The
			// last Next writes the key.
			Next();
			Assert.Equal(new string[] { "Advanced PSD Add-on: " + Typed }, Rows());
			Assert.Equal("Finish", m_pWizard.NextButtonText);
			Next();
		}

		[Fact]
		public void RequestingKeysChecksTheEmailThenShowsTheServersRefusal()
		{
			// Starts a local licence request service on port 18025. It is closed in finally even
			// when an assertion fails.
			HttpListener server = LicenseServer.LicenseRequestService.Start("http://localhost:18025/");
			try
			{
				Start(false);
				Next();
				Next();
				((TextBox)Field(Page, "_emailTextBox")).Text = "no address";
				// The text "no address" fails the format check with one message box, and the
				// wizard stays on the email page.
				Assert.Equal(new string[] { "Invalid email format." }, Next().ToArray());
				Assert.IsType<EnterEmailAndPasswordNode>(m_pWizard.CurrentNode);

				((TextBox)Field(Page, "_emailTextBox")).Text = "ann@mail.example";
				Assert.Empty(Next());
				Assert.IsType<RequestResultsNode>(m_pWizard.CurrentNode);
				// One row per product, and the first row must carry the server's refusal for the
				// typed address.
				Assert.Equal("Graphics Mill for .NET: Failed. No license is issued to ann@mail.example.", Rows()[0]);
				Assert.Equal(Context.Products.Count, Rows().Length);

				Next();
				Assert.IsType<ChooseActionNode>(m_pWizard.CurrentNode);
				// Back at the start, the add-on must still have no key.
				Psd.ReadLicenseKey();
				Assert.False(Psd.IsRegistered);
			}
			finally
			{
				server.Close();
			}
		}

		[Fact]
		public void AKeyTypedByHandIsStoredAsTypedWhereTheProviderLooksAndStillRefused()
		{
			Start(false);
			GoToKeyInput();
			((TextBox)Field(Page, "_licenseTextBox")).Text = " ";
			// Whitespace alone counts as empty, and the wizard stays on the key input page.
			Assert.Equal(new string[] { "License key cannot be empty." }, Next().ToArray());
			Assert.IsType<ManualKeysInputNode>(m_pWizard.CurrentNode);
			TypeKeyAndFinish();

			// The registry copy keeps Typed's spaces, and the add-on's licence information must
			// report that key as expired.
			Assert.Equal(Typed, new PsdProvider().FromRegistry());
			Assert.True(AdvancedPsdLicenseInformationProvider.AdvancedPsdReaderLicenseInformation.LicenseKeyIsExpired);
			ChooseAction("_viewKeysRadioButton");
			Assert.Equal(new string[] { "Advanced PSD Add-on: " + Typed }, Rows());
		}

		[Fact]
		public void UnregisteringRemovesTheKeyAndTheViewThenHasNone()
		{
			Register();
			Start(false);
			ChooseAction("_unregisterRadioButton");
			Assert.Single(((CheckedListBox)Field(Page, "_productsListBox")).Items);
			// Only the registered add-on is offered for unregistering, and the confirmation names
			// it.
			Assert.Equal(new string[] { "License keys for following products have been unregistered:\n     Advanced PSD Add-on\n" }, Next().ToArray());

			// FromRegistry gives null once the key is gone.
			Assert.Null(new PsdProvider().FromRegistry());
			((RadioButton)Field(Page, "_viewKeysRadioButton")).Checked = true;
			Assert.Equal(new string[] { "There is no registered license keys." }, Next().ToArray());
			Assert.IsType<ChooseActionNode>(m_pWizard.CurrentNode);
		}

		[Fact]
		public void RegisteredKeysAreSavedToTheLicFilesThatTheProvidersRead()
		{
			// A fresh temporary folder receives the .lic file and is deleted at the end.
			string directory = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(directory);
			Register();
			Start(false);
			ChooseAction("_saveLicRadioButton");
			Next();
			// The path box starts at the process's current directory.
			Assert.Equal(Directory.GetCurrentDirectory(), ((TextBox)Field(Page, "_pathTextBox")).Text);
			((TextBox)Field(Page, "_pathTextBox")).Text = directory;
			Assert.Equal(new string[] { "License keys for following products have been saved into files:\n     Advanced PSD Add-on\n" }, Next().ToArray());

			// Read back from the file, the key comes without its outer spaces.
			Assert.Equal(Typed.Trim(), new PsdProvider().FromFile(directory));
			Directory.Delete(directory, true);
		}

		[Fact]
		public void TheSupportLinkHandsTheAddressToTheDesktopsOpener()
		{
			// A shell script named xdg-open, placed first on PATH, writes its arguments to a file
			// named after itself plus .args. That file shows what the link handed to the desktop
			// opener.
			string bin = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(bin);
			string opener = Path.Combine(bin, "xdg-open");
			File.WriteAllText(opener, "#!/bin/sh\necho \"$@\" > \"$0.args\"\n");
			// Waits for chmod to finish, so the script is executable before the link is clicked.
			System.Diagnostics.Process.Start("chmod", "+x " + opener).WaitForExit();
			string path = Environment.GetEnvironmentVariable("PATH");
			Environment.SetEnvironmentVariable("PATH", bin + ":" + path);
			try
			{
				Start(false);
				// The link's handler is invoked directly through reflection, with null sender and
				// arguments.
				Page.GetType().GetMethod("_noteLinkLabel_LinkClicked", Flags).Invoke(Page, new object[] { null, null });
				// The opener runs as a separate process, so the test polls for its file for up to
				// 10 seconds, then waits 100 ms more for echo to finish writing.
				DateTime deadline = DateTime.Now.AddSeconds(10);
				while (!File.Exists(opener + ".args") && DateTime.Now < deadline)
					System.Threading.Thread.Sleep(20);
				System.Threading.Thread.Sleep(100);
				Assert.Equal("mailto:support@org.example\n", File.ReadAllText(opener + ".args"));
			}
			finally
			{
				// PATH is restored and the folder removed even when the assertion fails.
				Environment.SetEnvironmentVariable("PATH", path);
				Directory.Delete(bin, true);
			}
		}

		[Fact]
		public void InInstallerModeTheWizardClosesAfterRegistering()
		{
			Start(true);
			GoToKeyInput();
			TypeKeyAndFinish();
			// In installer mode the finished wizard disposes itself, and the key is still stored.
			Assert.True(m_pWizard.IsDisposed);
			Assert.Equal(Typed, new PsdProvider().FromRegistry());
		}

		[Fact]
		public void ThePickedOneOfSeveralLicencesIsRegisteredAndAComponentsRefusalKeepsTheOthers()
		{
			Proxy.LicenseKeyInfo first = new Proxy.LicenseKeyInfo();
			first.Key = "first text";
			first.Description = "first licence";
			Proxy.LicenseKeyInfo second = new Proxy.LicenseKeyInfo();
			second.Key = Typed;
			second.Description = "second licence";
			Proxy.LicenseKeyRequestResult found = new Proxy.LicenseKeyRequestResult();
			found.Licenses = new Proxy.LicenseKeyInfo[] { first, second };
			Proxy.LicenseKeyRequestResult refused = new Proxy.LicenseKeyRequestResult();
			refused.MessageText = "refused";

			LicenseKeyRequestResult psd = new LicenseKeyRequestResult();
			// PSD's result gets the found answer and then the refusal; the AVI result gets only
			// the refusal.
			psd.Union(found);
			psd.Union(refused);
			LicenseKeyRequestResult avi = new LicenseKeyRequestResult();
			avi.Union(refused);
			// Union keeps PSD's two licences after the refusal, while a result that only saw the
			// refusal has null Licenses.
			Assert.Equal(2, psd.Licenses.Length);
			Assert.Null(avi.Licenses);

			Start(false);
			// Context is filled as a request would leave it: two products, their results, one
			// licence index per product, and the first result current. The ChooseLicense node is
			// then shown directly.
			Context.SelectedProducts = new ProductInfo[] { Psd, Context.Products[3] };
			Context.RequestResults = new LicenseKeyRequestResult[] { psd, avi };
			Context.SelectedLicenses = new int[2];
			Context.RequestResultIndex = 0;
			m_pWizard.Nodes[NodeId.ChooseLicense].Activate();
			Assert.Equal("Advanced PSD Add-on", ((Label)Field(Page, "_productLabel")).Text);
			((ListBox)Field(Page, "_licensesListBox")).SelectedIndex = 1;
			// Picks the second licence, whose key is Typed.
			Next();

			// The AVI add-on has no licences, so it is reported as failed with the refusal text.
			Assert.Equal(new string[] { "Advanced PSD Add-on: Success. second licence", "AVI Processor Add-on: Failed. refused" }, Rows());
			Next();
			Assert.Equal(Typed, new PsdProvider().FromRegistry());
			// Finishing clears Context.RequestResults.
			Assert.Null(Context.RequestResults);
		}

		[Fact]
		public void NoProductCanBeLeftUncheckedAndAMissingFolderIsReported()
		{
			Start(false);
			Next();
			CheckOnly(null);
			// With no product checked, Next is disabled.
			Assert.False(m_pWizard.NextButtonEnabled);

			Register();
			// Cancel leads back to the action choice, and the key registered just before is there
			// to save.
			Click("_cancelButton");
			ChooseAction("_saveLicRadioButton");
			Next();
			((TextBox)Field(Page, "_pathTextBox")).Text = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			// A folder that was never created must make saving report "Could not find" and return
			// to the action choice.
			Assert.Contains("Could not find", Next()[0]);
			Assert.IsType<ChooseActionNode>(m_pWizard.CurrentNode);
		}
	}
}
