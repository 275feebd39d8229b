namespace Pelviria.Hmrc
{
    using Pelviria.Shared;
    using System.Threading;
    using System.Threading.Tasks;

    /// <summary>
    ///     Pelviria.Cloud API Hmrc authorisation service.
    /// </summary>
    public interface IPelviriaCloudApiHmrcProxy
    {
        /// <summary>
        /// The state value correlates this call with the authorisation web page that was launched.
        /// </summary>
        Task<HmrcAuthorisationResponse> GetHmrcResponseAsync(string state, CancellationToken cancellationToken);
    }
}
