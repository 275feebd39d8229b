namespace Pelviria.Hmrc.SecurityHeaders
{
    using System.Collections.Generic;

    /// <summary>
    ///     HMRC http fraud prevention headers interface.
    /// </summary>
    public interface IHmrcHeaders
    {
        /// <summary>
        ///     Gets HMRC fraud prevention headers.
        /// </summary>
        /// <param name="hmrcSecurityData">IHmrcSecurityData.</param>
        /// <param name="testScenario">
        ///     Value to set in header Gov-Test-Scenario.  If null or empty then the header will be
        ///     ignored.
        /// </param>
        /// <returns></returns>
        Dictionary<string, string> GetHeaders(IHmrcSecurityData hmrcSecurityData, string testScenario = null);

        /// <summary>
        ///     Gets local IPs timestamp. (Gov-Client-Local-IPs-Timestamp)
        /// </summary>
        /// <returns></returns>
        string GetClientLocalIpsTimestamp();
    }
}
