namespace Pelviria.Hmrc
{
    using Pelviria.Hmrc.SecurityHeaders;
    using Pelviria.Shared;
    using System.Threading;
    using System.Threading.Tasks;

    /// <summary>
    ///     Interface to HMRC VAT API.
    /// </summary>
    public interface IHmrcVatApi
    {
        /// <summary>
        ///     Gets vat obligations.  Provides an access token so good for when we initially logged on to HMRC i.e. our first
        ///     access so it is Open
        ///     with no status and PartFinal/Final statuses.
        /// </summary>
        /// <param name="accessToken">Access token.</param>
        /// <param name="vrn">Vat registration number.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <param name="hmrcSecurityData">HmrcSecurityData.</param>
        /// <param name="testHeaders">
        ///     String containing headers to use for Test-Scenario header.  Leave null or empty for no headers,
        /// </param>
        /// <returns></returns>
        Task<HmrcVatObligations> GetVatObligationsOpenAsync(
            string accessToken,
            string vrn,
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData,
            string testHeaders = null);

        /// <summary>
        ///     Gets vat obligations.
        /// </summary>
        /// <param name="refreshToken">Refresh token.</param>
        /// <param name="vrn">Vat registration number.</param>
        /// <param name="from">From date.</param>
        /// <param name="to">To date.</param>
        /// <param name="status">Obligation status.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <param name="hmrcSecurityData">HmrcSecurityData.</param>
        /// <param name="testHeaders">
        ///     String containing headers to use for Test-Scenario header.  Leave null or empty for no headers,
        /// </param>
        /// <returns></returns>
        Task<HmrcVatObligations> GetVatObligationsAsync(
            string refreshToken,
            string vrn,
            System.DateTime from,
            System.DateTime to,
            string status,
            CancellationToken cancellationToken,
            Pelviria.Hmrc.SecurityHeaders.IHmrcSecurityData hmrcSecurityData,
            string testHeaders = null);
        /// <summary>
        ///     Submits vat return.
        /// </summary>
        /// <param name="accessToken">Access token.</param>
        /// <param name="vrn">Vat registration number.</param>
        /// <param name="vatReturn">Vat return.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <param name="hmrcSecurityData">HmrcSecurityData.</param>
        /// <param name="testHeaders">
        ///     String containing headers to use for Test-Scenario header.  Leave null or empty for no headers,
        /// </param>
        /// <returns></returns>
        Task<VatReturnResponse> SubmitVatReturnAsync(
            string accessToken,
            string vrn,
            VatReturn vatReturn,
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData,
            string testHeaders = null);

        /// <summary>
        ///     Hello user.
        /// </summary>
        /// <param name="refreshToken">Refresh token.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <param name="hmrcSecurityData">HmrcSecurityData.</param>
        /// <returns></returns>
        Task<string> HelloUserAsync(
            string refreshToken,
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData);

        /// <summary>
        ///     Refresh HMRC auth tokens, throws  and exception if the code passed is invalid.
        /// </summary>
        /// <param name="refreshToken">Refresh token.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <returns>Tokens.</returns>
        Task<HmrcAuthorisationTokens> RefreshAuthTokens(string refreshToken, CancellationToken cancellationToken);
    }
}
