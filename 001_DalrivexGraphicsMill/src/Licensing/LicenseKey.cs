namespace Dalrivex.GraphicsMill.Licensing
{
	/// <summary>
	/// Where a licence key came from.
	/// </summary>
	internal enum LicenseKeySource
	{
		/// <summary>
		/// Found by the provider's own search: the saved key, the registry or a .lic file.
		/// </summary>
		Default,

		/// <summary>
		/// Given by the code that created the licence.
		/// </summary>
		NonDefault,
	}

	/// <summary>
	/// A key's text (null when none was found) and where it came from.
	/// </summary>
	internal class LicenseKey
	{
		public string key;
		public LicenseKeySource source;

		public LicenseKey(string key, LicenseKeySource source)
		{
			this.key = key;
			this.source = source;
		}
	}
}
