namespace Pelviria.Hmrc
{
    using Pelviria.Hmrc.SecurityHeaders;

    /// <summary>
    ///     HMRC Client security data builder.
    /// </summary>
    public interface IHmrcClientSecurityDataBuilder
    {
        /// <summary>
        ///     Gets HMRC client security data.
        /// </summary>
        /// <returns></returns>
        HmrcSecurityData GetHmrcSecurityData();
    }
}
