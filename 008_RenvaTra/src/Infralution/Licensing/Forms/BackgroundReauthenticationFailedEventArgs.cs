using System;

namespace Infralution.Licensing.Forms
{
    /// <summary>
    /// Arguments of BackgroundReauthenticationFailedHandler: raised when a licence could not be authenticated again in the background.
    /// </summary>
    public class BackgroundReauthenticationFailedEventArgs : EventArgs
    {
    }
}
