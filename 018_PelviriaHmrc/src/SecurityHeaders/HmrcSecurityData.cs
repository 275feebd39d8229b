namespace Pelviria.Hmrc.SecurityHeaders
{
    using Environment;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Net;

    /// <summary>
    ///     Security data used by HmrcHeaders to build fraud prevention headers.
    /// </summary>
    public class HmrcSecurityData : IHmrcSecurityData
    {
        /// <summary>
        ///     Gets or sets client screens.
        /// </summary>
        public List<IScreen> Screens { get; set; }


        /// <summary>
        ///     Gets or sets client local ip addresses.
        /// </summary>
        public List<IPAddress> LocalIpAddresses { get; set; }


        /// <summary>
        ///     Gets client window size.
        /// </summary>
        public Size ClientWindowSize { get; set; }


        /// <summary>
        ///     Gets user agent.
        /// </summary>
        public IUserAgent UserAgent { get; set; }


        /// <summary>
        ///     Gets or sets client device id.
        /// </summary>
        public string ClientDeviceId { get; set; }


        /// <summary>
        ///     Gets or sets Pelviria client license hash.
        /// </summary>
        public string ClientLicenseHash { get; set; }
    }
}
