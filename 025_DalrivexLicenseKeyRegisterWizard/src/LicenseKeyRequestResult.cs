using System;
using Dalrivex.LicenseKeyRegisterWizard.com.dalrivex.www;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    /// <summary>
    /// The licence server's answers for one product, joined over its components: the licences
    /// found, or null and the server's message when none was.
    /// </summary>
    public class LicenseKeyRequestResult
    {
        private LicenseKeyInfo[] _licenses;
        private string _messageText;

        public LicenseKeyInfo[] Licenses
        {
            get { return _licenses; }
        }

        public string MessageText
        {
            get { return _messageText; }
        }

        public void Union(com.dalrivex.www.LicenseKeyRequestResult result)
        {
            if (result.Licenses == null || result.Licenses.Length == 0)
            {
                _messageText = result.MessageText;
                return;
            }

            LicenseKeyInfo[] licenses = _licenses == null ? new LicenseKeyInfo[0] : _licenses;
            _licenses = new LicenseKeyInfo[licenses.Length + result.Licenses.Length];
            licenses.CopyTo(_licenses, 0);
            result.Licenses.CopyTo(_licenses, licenses.Length);
        }
    }
}
