/*
 * Posts form-encoded requests to HMRC's oauth/token endpoint: one for the authorization_code grant
 * and one for the refresh_token grant. Both send the client id, the client secret and the redirect
 * URI from Config, so they follow the current Sandbox setting. On success the access and refresh
 * tokens are copied from the JSON reply into HmrcAuthorisationTokens. On failure the status and
 * body go to HmrcApiErrorHandler, which always throws, so errors reach callers as exceptions. A
 * TaskCanceledException is turned into null instead.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading;
using System.Threading.Tasks;
using Pelviria.Shared;

namespace Pelviria.Hmrc
{
    public class HmrcTokens : IHmrcTokens
    {
        // Exchange the one-time authorisation code for a long-live refresh token and short-live access token
        public async Task<HmrcAuthorisationTokens> GetHmrcTokens(string authCode, CancellationToken cancellationToken)
        {
            try
            {
	            // Each call creates its own client and disposes it when the request finishes.
	            using (var httpClient = new HttpClient())
	            {
		            var nvc = new List<KeyValuePair<string, string>>();
		            nvc.Add(new KeyValuePair<string, string>("client_secret", Config.ClientSecret));
		            nvc.Add(new KeyValuePair<string, string>("client_id", Config.ClientId));
		            nvc.Add(new KeyValuePair<string, string>("grant_type", "authorization_code"));
		            nvc.Add(new KeyValuePair<string, string>("redirect_uri", Config.RedirectUrl));
		            // The one-time code from the redirect; the redirect_uri above is sent with it
		            // and must be the same value used in the browser URL.
		            nvc.Add(new KeyValuePair<string, string>("code", authCode));
		            var req = new FormUrlEncodedContent(nvc);

		            // The leading slash in "/oauth/token" resolves from the host root. With these
		            // base URLs the request goes to the host followed by oauth/token.
		            httpClient.BaseAddress = new Uri(Config.HmrcApiBaseUrl);
		            // PostAsync is not given the cancellation token, so a cancel is not observed
		            // until the body is read.
		            var response = await httpClient.PostAsync("/oauth/token", req);
		            if (response.IsSuccessStatusCode)
		            {
			            // Reading through .Result wraps any failure, including cancellation, in
			            // AggregateException. That exception propagates to the caller instead of
			            // reaching the TaskCanceledException catch.
			            var hmrcAuthorisationJson = response.Content.ReadAsAsync<HmrcAuthorisationTokenResponseJson>(cancellationToken).Result;
			            var hmrcAuthorisation = new HmrcAuthorisationTokens
			            {
				            AccessToken = hmrcAuthorisationJson.access_token,
				            RefreshToken = hmrcAuthorisationJson.refresh_token
			            };
			            return hmrcAuthorisation;
		            }
		            var hmrcApiErrorHandler = new HmrcApiErrorHandler();
		            // HandleError throws on every path, so control does not continue past this
		            // call.
		            hmrcApiErrorHandler.HandleError(response.StatusCode, await response.Content.ReadAsStringAsync());
	            }
            }
            catch (TaskCanceledException)
            {
	            // Cancellation yields null, the same result a timed-out wait gives the processor.
	            return null;
            }

            // This line is only here so every path returns a value; the branches above either
            // return or throw.
            return null;
        }

        // Exchange the one or more times Refresh token and an a long-lived Refresh Token
        public async Task<HmrcAuthorisationTokens> RefreshHmrcTokens(string refreshToken, CancellationToken cancellationToken)
        {
            try
            {
                using (var httpClient = new HttpClient())
                {
                    var nvc = new List<KeyValuePair<string, string>>();
                    nvc.Add(new KeyValuePair<string, string>("client_secret", Config.ClientSecret));
                    nvc.Add(new KeyValuePair<string, string>("client_id", Config.ClientId));
                    // The same client credentials and redirect_uri are sent as for the code
                    // exchange; only the grant type and the token field differ.
                    nvc.Add(new KeyValuePair<string, string>("grant_type", "refresh_token"));
                    nvc.Add(new KeyValuePair<string, string>("redirect_uri", Config.RedirectUrl));
                    nvc.Add(new KeyValuePair<string, string>("refresh_token", refreshToken));
                    var req = new FormUrlEncodedContent(nvc);

                    httpClient.BaseAddress = new Uri(Config.HmrcApiBaseUrl);
                    var response = await httpClient.PostAsync("/oauth/token", req);
                    if (response.IsSuccessStatusCode)
                    {
                        // As in the code exchange, a failure while reading the body arrives
                        // wrapped in AggregateException rather than TaskCanceledException.
                        var hmrcAuthorisationJson = response.Content.ReadAsAsync<HmrcAuthorisationTokenResponseJson>(cancellationToken).Result;
                        var hmrcAuthorisation = new HmrcAuthorisationTokens
                        {
                            AccessToken = hmrcAuthorisationJson.access_token,
                            RefreshToken = hmrcAuthorisationJson.refresh_token
                        };

                        return hmrcAuthorisation;
                    }
                    var hmrcApiErrorHandler = new HmrcApiErrorHandler();
                    // An error body is passed on and thrown in the same way as for the code
                    // exchange.
                    hmrcApiErrorHandler.HandleError(response.StatusCode, await response.Content.ReadAsStringAsync());
                }
            }
            catch (TaskCanceledException)
            {
                return null;
            }

            return null;
        }
    }
}
