using System;

namespace Dalrivex.LicenseKeyRegisterWizard
{
    /// <summary>
    /// An error whose message is shown to the user as it is.
    /// </summary>
    public class PopupException : ApplicationException
    {
        public PopupException(string message)
            : base(message)
        { }
    }
}
