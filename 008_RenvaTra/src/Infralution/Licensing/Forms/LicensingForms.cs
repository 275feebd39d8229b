/*
 * Declares shared types: two text encodings, nine license status values, six authentication
 * outcomes, and a handler delegate for failed background reauthentication.
 */
using System;
using Infralution.Licensing;
using System.Windows.Forms;

namespace Infralution.Licensing.Forms
{
    #region Enums  
    /// <summary>
    /// Enumeration defining the text encoding types
    /// </summary>
    public enum TextEncoding
    {
        Hex,
        Base32
    }

    #endregion

    #region Enumerations
    public enum AuthenticatedLicenseStatus
    {
        /// <summary>
        /// Unvalidated is the first member, so it has value 0 and is what an unassigned status
        /// field holds.
        /// </summary>
        Unvalidated,
        Unauthenticated,
        Valid,
        Expired,
        InvalidComputer,
        TerminalServicesNotAllowed,
        InvalidProduct,
        InvalidKey,
        InvalidSignature,
    };
    public enum AuthenticationResult
    {
        /// <summary>
        /// Succeeded has value 0, so a default AuthenticationResult reads as success.
        /// </summary>
        Succeeded,
        InvalidKey,
        AuthenticationRevoked,
        ClonedComputerDetected,
        MaxAuthenticationsExceeded,
        LicenseExpired
    }
    #endregion

    #region Event delegates
    [Serializable]
    public delegate void BackgroundReauthenticationFailedHandler(object sender, BackgroundReauthenticationFailedEventArgs e);
    #endregion
}
