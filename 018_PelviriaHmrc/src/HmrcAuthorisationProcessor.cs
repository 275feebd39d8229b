/*
 * Drives the second half of authorisation. It polls the proxy with the state value until a
 * redirect result arrives, the timeout passes or cancellation is requested. It then exchanges the
 * returned code for tokens through IHmrcTokens. Cancellation turns into a null result rather than
 * an exception, so null means "no tokens" whether the wait timed out or was cancelled.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Threading.Tasks;
using Pelviria.Shared;

namespace Pelviria.Hmrc
{
    public class HmrcAuthorisationProcessor : IHmrcAuthorisationProcessor
    {
        private readonly IPelviriaCloudApiHmrcProxy _pelviriaCloudApiHmrcProxy;
        private readonly IHmrcTokens _hmrcTokens;

        public HmrcAuthorisationProcessor(IPelviriaCloudApiHmrcProxy pelviriaCloudApiHmrcProxy, IHmrcTokens hmrcTokens)
        {
            _pelviriaCloudApiHmrcProxy = pelviriaCloudApiHmrcProxy;
            _hmrcTokens = hmrcTokens;
        }

        public async Task<HmrcAuthorisationTokens> GetHmrcAccessTokensAsync(string state, CancellationToken cancellationToken)
        {
            try
            {
                var response = await WaitForHmrcResponseAsync(state, Config.HmrcWebsiteTimeoutMilliseconds, cancellationToken);
                // A null here means the wait timed out or was cancelled; the caller cannot tell
                // which from the result.
                if (response == null)
                    return null;

                // An error reported in the response skips the token exchange. Error and
                // ErrorDescription are joined with a space into an otherwise empty token object.
                if (!string.IsNullOrEmpty(response.Error))
                    return new HmrcAuthorisationTokens {Error = response.Error + " " + response.ErrorDescription};

                return await _hmrcTokens.GetHmrcTokens(response.AuthorisationCode, cancellationToken);
            }
            catch (TaskCanceledException)
            {
                return null;
            }
        }
        
        public async Task<HmrcAuthorisationTokens> RefreshAccessTokensAsync(string refreshToken, CancellationToken cancellationToken)
        {
            try
            {
                // This passes straight through to the refresh grant; only cancellation is mapped
                // to null here.
                return await _hmrcTokens.RefreshHmrcTokens(refreshToken, cancellationToken);
            }
            catch (TaskCanceledException)
            {
                return null;
            }
        }

        public async Task<HmrcAuthorisationResponse> WaitForHmrcResponseAsync(string state, int hmrcWebsiteTimeoutMilliseconds, CancellationToken cancellationToken)
        {
            try
            {
                HmrcAuthorisationResponse response = null;

                var maxDuration = TimeSpan.FromMilliseconds(hmrcWebsiteTimeoutMilliseconds);
                var sw = Stopwatch.StartNew();

                // The loop stops on cancellation, on a non-null response, or once the elapsed time
                // reaches the limit. The check runs before each poll, so a slow final request can
                // finish after the limit.
                while (!cancellationToken.IsCancellationRequested && response == null && sw.Elapsed < maxDuration)
                {
                    response = await _pelviriaCloudApiHmrcProxy.GetHmrcResponseAsync(state, cancellationToken);
                    if (response == null)
                    {
                        // Task.Delay observes the token, so a cancel during the pause throws
                        // TaskCanceledException, which the catch below turns into null.
                        await Task.Delay(TimeSpan.FromMilliseconds(Config.PelviriaProxyResponsePollIntervalMilliseconds), cancellationToken);
                    }
                }

                // This is still null if the loop ended by cancellation flag or by timeout without
                // a reply.
                return response;
            }
            catch (TaskCanceledException)
            {
                return null;
            }
        }
    }
}
