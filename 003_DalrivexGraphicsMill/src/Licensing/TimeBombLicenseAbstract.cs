/*
 * Limits trial licenses to 60 days. CheckCurrentDate throws TrialPeriodTimeException once the
 * local clock is more than 60 days past m_objBaseTime.
 */
using System;

namespace Dalrivex.GraphicsMill.Licensing
{
	internal abstract partial class TimeBombLicenseAbstract : LicenseAbstract
	{
		private DateTime m_objBaseTime;                

		public void CheckCurrentDate()
		{
			if (TrialVersion)
			{
				DateTime dtmCurrent = System.DateTime.Now;

				TimeSpan span = dtmCurrent - m_objBaseTime;
				// Fractional days count, so 60.5 days already throws.
				if (span.TotalDays > 60)
					throw new TrialPeriodTimeException();                       
			}
		}
	}
}
