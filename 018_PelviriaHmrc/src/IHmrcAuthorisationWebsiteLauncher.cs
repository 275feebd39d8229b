namespace Pelviria.Hmrc
{
    /// <summary>
    ///     Hmrc autorisation web site launcher.
    /// </summary>
    public interface IHmrcAuthorisationWebsiteLauncher
    {
        /// <summary>
        /// Opens the authorisation page and returns a string to the caller.
        /// </summary>
        string LaunchHmrcAuthorisationWebPage();
    }
}
