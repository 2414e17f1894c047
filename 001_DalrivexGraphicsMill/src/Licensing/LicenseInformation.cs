namespace Dalrivex.GraphicsMill.Licensing
{
	/// <summary>
	/// The state of a licence when it was looked up.
	/// </summary>
	public class LicenseInformation
	{
		private readonly bool m_bLicenseKeyIsExpired;

		/// <summary>
		/// No licence (null) reads as expired, and so does a trial whose period is over.
		/// </summary>
		internal LicenseInformation(LicenseAbstract license)
		{
			m_bLicenseKeyIsExpired = true;
			if (license == null)
				return;
			try
			{
				TimeBombLicenseAbstract timeBombLicense = license as TimeBombLicenseAbstract;
				if (timeBombLicense != null)
					timeBombLicense.CheckCurrentDate();
				m_bLicenseKeyIsExpired = false;
			}
			catch (TrialPeriodTimeException)
			{
			}
			finally
			{
				license.Dispose();
			}
		}

		public bool LicenseKeyIsExpired
		{
			get
			{
				return m_bLicenseKeyIsExpired;
			}
		}
	}
}
