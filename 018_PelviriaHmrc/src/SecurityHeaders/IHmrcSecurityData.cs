namespace Pelviria.Hmrc.SecurityHeaders
{
    using Environment;
    using System.Collections.Generic;
    using System.Net;
    using System.Drawing;

    /// <summary>
    ///     Security data used by HmrcHeaders to build fraud prevention headers.
    /// </summary>
    public interface IHmrcSecurityData
    {
        /// <summary>
        ///     Gets or sets client screens.
        /// </summary>
        List<IScreen> Screens { get; set; }


        /// <summary>
        ///     Gets or sets client local ip addresses.
        /// </summary>
        List<IPAddress> LocalIpAddresses { get; set; }


        /// <summary>
        ///     Gets client window size.
        /// </summary>
        Size ClientWindowSize { get; set; }


        /// <summary>
        ///     Gets user agent.
        /// </summary>
        IUserAgent UserAgent { get; set; }


        /// <summary>
        ///     Gets or sets client device id.
        /// </summary>
        string ClientDeviceId { get; set; }


        /// <summary>
        ///     Gets or sets Pelviria client license hash.
        /// </summary>
        string ClientLicenseHash { get; set; }
    }
}
