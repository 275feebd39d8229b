namespace Pelviria.Hmrc.SecurityHeaders
{
    /// <summary>
    ///     User agent class.
    /// </summary>
    public interface IUserAgent
    {
        /// <summary>
        ///     Gets or sets client os family.
        /// </summary>
        string OsFamily { get; set; }


        /// <summary>
        ///     Gets or sets client os version.
        /// </summary>
        string OsVersion { get; set; }


        /// <summary>
        ///     Gets or sets client device manufacturer.
        /// </summary>
        string DeviceManufacturer { get; set; }


        /// <summary>
        ///     Gets or sets client device model.
        /// </summary>
        string DeviceModel { get; set; }
    }
}
