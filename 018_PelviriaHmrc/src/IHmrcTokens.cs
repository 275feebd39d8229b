namespace Pelviria.Hmrc
{
    using Shared;
    using System.Threading;
    using System.Threading.Tasks;

    /// <summary>
    ///     HMRC token interface
    /// </summary>
    public interface IHmrcTokens
    {
        /// <summary>
        ///     Changes the HMRC authorisation code into (access and refresh) tokens.
        /// </summary>
        /// <param name="authCode">HMRC authorisation code.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <returns></returns>
        Task<HmrcAuthorisationTokens> GetHmrcTokens(string authCode, CancellationToken cancellationToken);

        /// <summary>
        ///     Changes the HMRC refresh token into a new set of tokens.
        /// </summary>
        /// <param name="refreshToken">Original refresh token.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <returns></returns>
        Task<HmrcAuthorisationTokens> RefreshHmrcTokens(string refreshToken, CancellationToken cancellationToken);
    }
}
