/*
 * Names the wizard's steps. WizardForm keys its node dictionary by these values and starts at
 * ChooseAction.
 */
namespace Dalrivex.LicenseKeyRegisterWizard
{
    public enum NodeId
    {
        /// <summary>
        /// ChooseAction is the first member, so it is also the enum's default value, 0.
        /// </summary>
        ChooseAction,
        ChooseLicense,
        ChoosePathForLicFiles,
        ChooseProductsForWebRequest,
        ChooseProductsForManualInput,
        ChooseProductsForUnregister,
        ChooseProductsForSaveToLicFiles,
        EnterEmailAndPassword,
        ManualKeysInputConfirmation,
        ManualKeysInputInfo,
        ManualKeysInput,
        RequestResults,
        SaveToLicFiles,
        UnregisterKeys,
        ViewRegisteredKeys
    }
}
