namespace Pelviria.Hmrc.SecurityHeaders
{
    /// <summary>
    ///     User agent class.
    /// </summary>
    public class UserAgent : IUserAgent
    {
        /// <summary>
        ///     Gets or sets client os family.
        /// </summary>
        public string OsFamily { get; set; }


        /// <summary>
        ///     Gets or sets client os version.
        /// </summary>
        public string OsVersion { get; set; }


        /// <summary>
        ///     Gets or sets client device manufacturer.
        /// </summary>
        public string DeviceManufacturer { get; set; }


        /// <summary>
        ///     Gets or sets client device model.
        /// </summary>
        public string DeviceModel { get; set; }
    }
}
