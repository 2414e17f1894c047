/*
 * These tests check the licence providers without any real key. ProbeProvider runs the core bitmap
 * provider under a licence file name of its own. It also exposes the protected key lookup and file
 * reader, so the tests can call them directly. SavedKeyContext sets the usage mode and always
 * hands back the same saved key text, which shows the order in which the lookup tries its sources.
 * The first test depends on no key for any product being present on the machine.
 */
using System;
using System.ComponentModel;
using System.IO;
using Dalrivex.GraphicsMill.Licensing;
using Xunit;

namespace CSharpTests
{
	public class LicensingTests
	{
		/// <summary>
		/// The core's provider under a name of its own, so its cached licence is its own too.
		/// </summary>
		private class ProbeProvider : BitmapLicenseProvider
		{
			/// <summary>
			/// Public so the file test can write its licence under the exact name the provider will
			/// look for.
			/// </summary>
			public string FileName = "Probe.lic";

			/// <summary>
			/// Overriding the name keeps the probe's licence lookup apart from the real Bitmap
			/// licence file.
			/// </summary>
			protected override string GetLicenseFileName()
			{
				return FileName;
			}

			/// <summary>
			/// Exposes the protected GetKey so the tests can watch which source supplies the key.
			/// </summary>
			public string Key(LicenseContext context, Type type)
			{
				return GetKey(context, type);
			}

			/// <summary>
			/// Exposes the protected ReadKeyFromFile, so a directory can be probed without going
			/// through the registry or GetKey's search.
			/// </summary>
			public string KeyFromFile(string directory)
			{
				return ReadKeyFromFile(directory);
			}
		}

		/// <summary>
		/// A context with a fixed usage mode whose saved key is always the same text, whatever type
		/// or assembly is asked for.
		/// </summary>
		private class SavedKeyContext : LicenseContext
		{
			private readonly LicenseUsageMode m_enuMode;

			public SavedKeyContext(LicenseUsageMode mode)
			{
				m_enuMode = mode;
			}

			public override LicenseUsageMode UsageMode
			{
				get { return m_enuMode; }
			}

			public override string GetSavedLicenseKey(Type type, System.Reflection.Assembly resourceAssembly)
			{
				return "saved key text";
			}
		}

		[Fact]
		public void EveryProviderAnswersExpiredWhenNoKeyIsFound()
		{
			Assert.True(GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired);
			Assert.True(AdvancedPsdLicenseInformationProvider.AdvancedPsdReaderLicenseInformation.LicenseKeyIsExpired);
			Assert.True(AviProcessorLicenseInformationProvider.AviReaderLicenseInformation.LicenseKeyIsExpired);
			Assert.True(AviProcessorLicenseInformationProvider.AviWriterLicenseInformation.LicenseKeyIsExpired);
			Assert.True(MediaProcessorLicenseInformationProvider.QTReaderLicenseInformation.LicenseKeyIsExpired);
			Assert.True(RedEyeRemovalLicenseInformationProvider.RedEyeRemovalLicenseInformation.LicenseKeyIsExpired);
		}

		[Fact]
		public void TheSavedKeyComesFirstAtRunTimeAndAFoundKeyIsRefused()
		{
			ProbeProvider provider = new ProbeProvider();
			// At run time the context's saved key is returned as it is, before any other source is
			// tried.
			Assert.Equal("saved key text", provider.Key(new SavedKeyContext(LicenseUsageMode.Runtime), typeof(Dalrivex.GraphicsMill.Bitmap)));
			// At design time the saved key is passed over for the registry and the files, which hold none.
			Assert.Null(provider.Key(new SavedKeyContext(LicenseUsageMode.Designtime), typeof(Dalrivex.GraphicsMill.Bitmap)));

			// The saved text is not a valid key, so with allowExceptions false the licence still
			// comes back, marked as a trial and expired.
			LicenseAbstract license = (LicenseAbstract)provider.GetLicense(new SavedKeyContext(LicenseUsageMode.Runtime), typeof(Dalrivex.GraphicsMill.Bitmap), null, false);
			Assert.Equal("saved key text", license.LicenseKey);
			Assert.True(license.TrialVersion);
			Assert.True(new LicenseInformation(license).LicenseKeyIsExpired);
		}

		[Fact]
		public void TheFileSearchServesOnlyTheLicensedType()
		{
			// The base LicenseContext has no saved key, so the lookup reaches the file search,
			// which throws for a type other than the licensed one.
			Assert.Throws<LicenseException>(() => new ProbeProvider().Key(new LicenseContext(), typeof(string)));
		}

		[Fact]
		public void TheLicenceFileIsReadTrimmedAndAMissingOneIsNoKey()
		{
			// A fresh directory named by a GUID holds no licence file from an earlier run, so the
			// first read must find nothing.
			string directory = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(directory);
			ProbeProvider provider = new ProbeProvider();
			Assert.Null(provider.KeyFromFile(directory));
			// A null directory gives no key instead of an exception.
			Assert.Null(provider.KeyFromFile(null));
			// The spaces and newline around the text check that the reader trims what it reads.
			File.WriteAllText(Path.Combine(directory, provider.FileName), "  not a key \n");
			Assert.Equal("not a key", provider.KeyFromFile(directory));
			// A recursive delete, because the directory still holds the licence file.
			Directory.Delete(directory, true);
		}
	}
}
