namespace Pelviria.Hmrc
{
    using Pelviria.Shared;
    using System.Threading;
    using System.Threading.Tasks;

    public interface IHmrcAuthorisationProcessor
    {
        /// <summary>
        /// This exchanges the authorisation identified by state for access and refresh tokens.
        /// </summary>
        Task<HmrcAuthorisationTokens> GetHmrcAccessTokensAsync(string state, CancellationToken cancellationToken);

        /// <summary>
        /// This swaps a refresh token for a new token set.
        /// </summary>
        Task<HmrcAuthorisationTokens> RefreshAccessTokensAsync(string refreshToken, CancellationToken cancellationToken);

        /// <summary>
        ///     Waits for hmrc response.
        /// </summary>
        /// <param name="state">
        ///     State to be passed to hmrc on the web page navigation.
        /// </param>
        /// <param name="hmrcWebsiteTimeoutMilliseconds">
        ///     Milliseconds to wait before timing out.  Give hmrc s chance to run
        ///     threw security restrictions.
        /// </param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <returns></returns>
        Task<HmrcAuthorisationResponse> WaitForHmrcResponseAsync(
            string state,
            int hmrcWebsiteTimeoutMilliseconds,
            CancellationToken cancellationToken);
    }
}
