/*
 * Calls HMRC's VAT and sandbox endpoints over HTTP and turns their replies into typed results.
 * Each call builds its own HttpClient and request. It adds a bearer token, the HMRC JSON Accept
 * header and the fraud-prevention headers that HmrcHeaders derives from the caller's
 * IHmrcSecurityData, then sends the request and awaits the reply. A success status is read into
 * the method's result type. Any other status passes the status code and body text to
 * HmrcApiErrorHandler, and if that returns, the method returns null, as it also does on
 * cancellation. No state lives between calls, so the methods can be called in any order, while
 * RefreshAuthTokens instead delegates to HmrcTokens and recasts a bad-request failure as an
 * expired authorisation.
 */
namespace Pelviria.Hmrc
{
    using Pelviria.Shared;
    using Pelviria.Hmrc.SecurityHeaders;
    using Newtonsoft.Json;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Net;
    using System.Net.Http;
    using System.Net.Http.Headers;
    using System.Text;
    using System.Threading;
    using System.Threading.Tasks;
    using System.Web.Script.Serialization;

    /// <summary>
    ///     HMRC API implementation.
    /// </summary>
    public class HmrcVatApi : IHmrcVatApi
    {
        /// <summary>
        ///     Gets vat obligations.
        /// </summary>
        /// <param name="accessToken">Access token.</param>
        /// <param name="vrn">Vat registration number.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <param name="hmrcSecurityData">HmrcSecurityData.</param>
        /// <param name="testHeaders">
        ///     String containing headers to use for Test-Scenario header.  Leave null or empty for no headers,
        /// </param>
        /// <returns></returns>
        public async Task<HmrcVatObligations> GetVatObligationsOpenAsync(
            string accessToken,
            string vrn,
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData,
            string testHeaders = null)
        {
            // Only TaskCanceledException is caught, so cancelling the token (or an HttpClient
            // timeout, which surfaces as the same exception) returns null, while network,
            // header-format and deserialization errors propagate to the caller.
            try
            {
                // Entry is traced so each request attempt can be matched with the trace lines that
                // follow it.
                Trace.TraceInformation("HmrcVatApi.GetVatObligationsOpenAsync()");

                // Create a HttpClient instance.
                using (var httpClient = new HttpClient())
                {
                    // The base URL is joined with no separator, so it must end with a slash; for
                    // VRN 123456789 the path ends in organisations/vat/123456789/obligations, with
                    // the VRN inserted unescaped.
                    var requestUri = Config.HmrcApiBaseUrl + "organisations/vat/" + vrn + "/obligations";
                    // Status O asks only for open obligations, and no date range is sent with it.
                    requestUri += "?status=O";

                    // The full request URI, VRN included, goes to the trace listeners.
                    Trace.TraceInformation("HmrcVatApi.GetVatObligationsOpenAsync() - requestUri:" + requestUri + ".");

                    // Create a 'HttpRequestMessage' to Get.
                    var requestMessage = new HttpRequestMessage(HttpMethod.Get, requestUri);

                    // Add the API authorisation header.
                    requestMessage.Headers.Authorization = new AuthenticationHeaderValue("Bearer", accessToken);
                    // Accept names version 1.0 of HMRC's JSON media type.
                    requestMessage.Headers.Accept.Add(
                        new MediaTypeWithQualityHeaderValue("application/vnd.hmrc.1.0+json"));
                    // ParseAdd parses the string into User-Agent product tokens and throws if it
                    // cannot.
                    requestMessage.Headers.UserAgent.ParseAdd("application/vnd.hmrc.1.0+json");

                    // Add the fraud prevention headers.
                    var hmrcHeaders = new HmrcHeaders();
                    // GetHeaders returns a new dictionary on each call, so values such as the
                    // local-IP timestamp are taken just before sending; testHeaders becomes the
                    // Gov-Test-Scenario value.
                    var headers = hmrcHeaders.GetHeaders(hmrcSecurityData, testHeaders);

                    foreach (var header in headers)
                    {
                        // Headers.Add validates each name and value, so a value it rejects throws
                        // here and escapes the method rather than being skipped.
                        requestMessage.Headers.Add(header.Key, header.Value);
                    }

                    // Send the request.
                    Trace.TraceInformation("HmrcVatApi.GetVatObligationsOpenAsync() - Sending request.");
                    // SendAsync with its default completion option buffers the whole body before
                    // returning, so the content can be read more than once afterwards.
                    var response = await httpClient.SendAsync(requestMessage, cancellationToken);

                    // Any 2xx status counts as success, and everything else goes to the error
                    // handler below.
                    if (response.IsSuccessStatusCode)
                    {
                        Trace.TraceInformation("HmrcVatApi.GetVatObligationsOpenAsync() - Request success.");

                        // ReadAsAsync picks a formatter from the response content type and fills
                        // HmrcVatObligations from the body.
                        var responseContent = response.Content.ReadAsAsync<HmrcVatObligations>(
                            cancellationToken).Result;

                        Trace.TraceInformation("HmrcVatApi.GetVatObligationsOpenAsync() - Returning result.");
                        return responseContent;
                    }

                    Trace.TraceInformation("HmrcVatApi.GetVatObligationsOpenAsync() - Request NOT success.");

                    var errorHandler = new HmrcApiErrorHandler();
                    // HandleError receives the status code and raw body text; if it returns
                    // instead of throwing, control leaves the using block and reaches the final
                    // return null.
                    errorHandler.HandleError(response.StatusCode, await response.Content.ReadAsStringAsync());
                }
            }
            catch (TaskCanceledException)
            {
                Trace.TraceInformation("HmrcVatApi.GetVatObligationsOpenAsync() - Task cancelled.");
                // Cancellation gives null, the same as an error status that HandleError lets
                // through, so the result alone does not tell the two apart.
                return null;
            }

            return null;
        }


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
        public async Task<HmrcVatObligations> GetVatObligationsAsync(
            string refreshToken,
            string vrn,
            DateTime from,
            DateTime to,
            string status,
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData,
            string testHeaders = null)
        {
            // Follows the same steps as GetVatObligationsOpenAsync but filters by a date range and
            // an optional status, and writes no trace output.
            try
            {
                var accessToken = "TODO:";

                // Create a HttpClient instance.
                using (var httpClient = new HttpClient())
                {
                    // The same slash rule for the base URL applies as in the open-obligations
                    // call.
                    var requestUri = Config.HmrcApiBaseUrl + "organisations/vat/" + vrn + "/obligations";
                    // from and to are written as four-digit year, month and day; their time of day
                    // is dropped from the query.
                    requestUri += $"?from={from:yyyy-MM-dd}&to={to:yyyy-MM-dd}";

                    // Only the exact uppercase codes F and O add a status filter; null, empty,
                    // lower-case or any other value sends no status parameter.
                    if (status == "F" || status == "O")
                    {
                        // With status F the query ends in &status=F after the two dates.
                        requestUri += "&status=" + status;
                    }

                    // Create a 'HttpRequestMessage' to Get.
                    var requestMessage = new HttpRequestMessage(HttpMethod.Get, requestUri);

                    // Add the API authorisation header.
                    requestMessage.Headers.Authorization = new AuthenticationHeaderValue("Bearer", accessToken);
                    requestMessage.Headers.Accept.Add(
                        new MediaTypeWithQualityHeaderValue("application/vnd.hmrc.1.0+json"));
                    requestMessage.Headers.UserAgent.ParseAdd("application/vnd.hmrc.1.0+json");

                    // Add the fraud prevention headers.
                    var hmrcHeaders = new HmrcHeaders();
                    var headers = hmrcHeaders.GetHeaders(hmrcSecurityData, testHeaders);

                    foreach (var header in headers)
                    {
                        requestMessage.Headers.Add(header.Key, header.Value);
                    }

                    // Send the request.
                    var response = await httpClient.SendAsync(requestMessage, cancellationToken);

                    if (response.IsSuccessStatusCode)
                    {
                        // A success body is read into the same HmrcVatObligations type as the open
                        // call.
                        var responseContent = response.Content.ReadAsAsync<HmrcVatObligations>(
                            cancellationToken).Result;

                        return responseContent;
                    }

                    var errorHandler = new HmrcApiErrorHandler();
                    // Error statuses go to HandleError, and if it returns, the method returns null
                    // below.
                    errorHandler.HandleError(response.StatusCode, await response.Content.ReadAsStringAsync());
                }
            }
            catch (TaskCanceledException)
            {
                // Cancellation or timeout returns null here too.
                return null;
            }

            return null;
        }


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
        public async Task<VatReturnResponse> SubmitVatReturnAsync(
            string accessToken,
            string vrn,
            VatReturn vatReturn,
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData,
            string testHeaders = null)
        {
            // Posts one VAT return for the VRN and returns the reply model, with tracing and error
            // handling as in the open-obligations call.
            try
            {
                Trace.TraceInformation("HmrcVatApi.SubmitVatReturnAsync()");

                // Create a HttpClient instance.
                using (var httpClient = new HttpClient())
                {
                    // Returns are posted to the VRN's returns path with no query string, under the
                    // same trailing-slash rule for the base URL.
                    var requestUri = Config.HmrcApiBaseUrl + "organisations/vat/" + vrn + "/returns";
                    Trace.TraceInformation("HmrcVatApi.SubmitVatReturnAsync() - requestUri:" + requestUri + ".");

                    // Create a 'HttpRequestMessage' to Post.
                    var requestMessage = new HttpRequestMessage(HttpMethod.Post, requestUri);

                    // Add the API authorisation header.
                    requestMessage.Headers.Authorization = new AuthenticationHeaderValue("Bearer", accessToken);
                    // The same versioned JSON Accept header is sent on the POST.
                    requestMessage.Headers.Accept.Add(
                        new MediaTypeWithQualityHeaderValue("application/vnd.hmrc.1.0+json"));
                    requestMessage.Headers.UserAgent.ParseAdd("application/vnd.hmrc.1.0+json");

                    // Json.NET's default settings serialize the return, so the JSON field names
                    // come from VatReturn's own properties or attributes.
                    var content = JsonConvert.SerializeObject(vatReturn);
                    // Content type and encoding are set on the content object, because
                    // Content-Type is a content header in HttpClient, not a request header.
                    requestMessage.Content = new StringContent(content, Encoding.UTF8, "application/json");

                    // Add the fraud prevention headers.
                    var hmrcHeaders = new HmrcHeaders();
                    // Fraud-prevention headers are added after the body is attached; the order
                    // does not matter, as they go on the request headers.
                    var headers = hmrcHeaders.GetHeaders(hmrcSecurityData, testHeaders);

                    foreach (var header in headers)
                    {
                        requestMessage.Headers.Add(header.Key, header.Value);
                    }

                    // Send the request.
                    Trace.TraceInformation("HmrcVatApi.SubmitVatReturnAsync() - Sending request.");
                    var response = await httpClient.SendAsync(requestMessage, cancellationToken);

                    if (response.IsSuccessStatusCode)
                    {
                        Trace.TraceInformation("HmrcVatApi.SubmitVatReturnAsync() - Request success.");

                        // A success reply is read as VatReturnResponse.
                        var responseContent = response.Content.ReadAsAsync<VatReturnResponse>(
                            cancellationToken).Result;
                        Trace.TraceInformation("HmrcVatApi.SubmitVatReturnAsync() - Returning result.");
                        return responseContent;
                    }

                    Trace.TraceInformation("HmrcVatApi.SubmitVatReturnAsync() - Request NOT success.");

                    var errorHandler = new HmrcApiErrorHandler();
                    // A rejected return reaches HandleError with its status and body and is not
                    // resent.
                    errorHandler.HandleError(response.StatusCode, await response.Content.ReadAsStringAsync());
                }
            }
            catch (TaskCanceledException)
            {
                // Cancellation returns null, and any earlier send is not undone.
                return null;
            }

            return null;
        }


        /// <summary>
        ///     Hello user.
        /// </summary>
        /// <param name="refreshToken">Refresh token.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <param name="hmrcSecurityData">HmrcSecurityData.</param>
        /// <returns></returns>
        public async Task<string> HelloUserAsync(
            string refreshToken,
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData)
        {
            // Calls the sandbox hello/user endpoint at a fixed absolute URL, independent of
            // Config.HmrcApiBaseUrl, and returns the Message text of the reply.
            try
            {
                var accessToken = "TODO:";

                // Create a HttpClient instance.
                using (var httpClient = new HttpClient())
                {
                    var requestUri = "https://test-api.service.hmrc.gov.uk/hello/user";

                    // Create a 'HttpRequestMessage' to Get.
                    var requestMessage = new HttpRequestMessage(HttpMethod.Get, requestUri);

                    // Add the API authorisation header.
                    requestMessage.Headers.Authorization = new AuthenticationHeaderValue("Bearer", accessToken);
                    requestMessage.Headers.Accept.Add(
                        new MediaTypeWithQualityHeaderValue("application/vnd.hmrc.1.0+json"));
                    requestMessage.Headers.UserAgent.ParseAdd("application/vnd.hmrc.1.0+json");

                    // Add the fraud prevention headers.
                    var hmrcHeaders = new HmrcHeaders();
                    // No test scenario is passed, so the dictionary's Gov-Test-Scenario entry
                    // holds an empty string.
                    var headers = hmrcHeaders.GetHeaders(hmrcSecurityData);

                    foreach (var header in headers)
                    {
                        requestMessage.Headers.Add(header.Key, header.Value);
                    }

                    // HttpHeaders.Add appends this value to the User-Agent header already filled
                    // by ParseAdd above rather than replacing it.
                    requestMessage.Headers.Add("User-Agent", "application/vnd.hmrc.1.0+json");

                    // Send the request.
                    var response = await httpClient.SendAsync(requestMessage, cancellationToken);
                    // The body is read as text first, and because SendAsync buffered it,
                    // ReadAsAsync below can still read it.
                    var responseText = await response.Content.ReadAsStringAsync();

                    if (response.IsSuccessStatusCode)
                    {
                        var responseContent = response.Content.ReadAsAsync<HelloResponse>(cancellationToken).Result;
                        // Only the Message field of the reply is returned.
                        return responseContent.Message;
                    }

                    var errorHandler = new HmrcApiErrorHandler();
                    // The body is read again for the handler, which the buffering also allows.
                    errorHandler.HandleError(response.StatusCode, await response.Content.ReadAsStringAsync());
                }
            }
            catch (TaskCanceledException)
            {
                return null;
            }

            return null;
        }


        /// <summary>
        ///     Test fraud prevention security headers.
        /// </summary>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <param name="hmrcSecurityData">HmrcSecurityData.</param>
        /// <returns></returns>
        public async Task<string> TestSecurityHeadersAsync(
            CancellationToken cancellationToken,
            IHmrcSecurityData hmrcSecurityData)
        {
            // Sends the fraud-prevention headers to the sandbox validation endpoint and returns
            // the Message text of its reply.
            try
            {
                // Create a HttpClient instance.
                using (var httpClient = new HttpClient())
                {
                    // The URL is absolute and does not use Config.HmrcApiBaseUrl.
                    var requestUri = "https://test-api.service.hmrc.gov.uk/test/fraud-prevention-headers/validate";

                    // Create a 'HttpRequestMessage' to Get.
                    var requestMessage = new HttpRequestMessage(HttpMethod.Get, requestUri);

                    // Add the API authorisation header.
                    requestMessage.Headers.Authorization =
                        new AuthenticationHeaderValue("Bearer", "TEST_ACCESS_TOKEN_PLACEHOLDER");
                    requestMessage.Headers.Accept.Add(
                        new MediaTypeWithQualityHeaderValue("application/vnd.hmrc.1.0+json"));
                    requestMessage.Headers.UserAgent.ParseAdd("application/vnd.hmrc.1.0+json");

                    // Add the fraud prevention headers.
                    var hmrcHeaders = new HmrcHeaders();
                    // Headers are built with no test scenario, as in HelloUserAsync.
                    var headers = hmrcHeaders.GetHeaders(hmrcSecurityData);

                    foreach (var header in headers)
                    {
                        requestMessage.Headers.Add(header.Key, header.Value);
                    }

                    // As in HelloUserAsync, this appends a second User-Agent value to the one set
                    // by ParseAdd.
                    requestMessage.Headers.Add("User-Agent", "application/vnd.hmrc.1.0+json");

                    // Send the request.
                    var response = await httpClient.SendAsync(requestMessage, cancellationToken);
                    var responseText = await response.Content.ReadAsStringAsync();

                    if (response.IsSuccessStatusCode)
                    {
                        // TestHeadersResponse holds Code, Message and the Warnings and Errors
                        // lists from the reply.
                        var responseContent = response.Content.ReadAsAsync<TestHeadersResponse>(
                            cancellationToken).Result;
                        var x = new JavaScriptSerializer().Serialize(responseContent);
                        // Only Message leaves the method, while Code, Warnings and Errors stay in
                        // responseContent.
                        return responseContent.Message;
                    }

                    var errorHandler = new HmrcApiErrorHandler();
                    // A non-success status from the validator goes to HandleError like any other
                    // call.
                    errorHandler.HandleError(response.StatusCode, await response.Content.ReadAsStringAsync());
                }
            }
            catch (TaskCanceledException)
            {
                return null;
            }

            return null;
        }


        /// <summary>
        ///     Exercise Json Convert.
        /// </summary>
        public void JsonTest()
        {
            // A fixed sample with two obligations: one fulfilled (status F) with a received date,
            // and one open (status O) without one.
            var json =
                "{\"obligations\": [{\"start\": \"2017-01-01\",\"end\": \"2017-03-31\",\"due\": \"2017-05-07\",\"status\": \"F\",\"periodKey\": \"18A1\",\"received\": \"2017-05-06\"    },    {\"start\": \"2017-04-01\",\"end\": \"2017-06-30\",\"due\": \"2017-08-07\",\"status\": \"O\",\"periodKey\": \"18A2\"}]}";

            // Deserializing it exercises the Json.NET mapping of HmrcVatObligations, and a
            // mismatch surfaces as an exception from this call.
            var response = JsonConvert.DeserializeObject<HmrcVatObligations>(json);
        }


        /// <summary>
        ///     Refresh HMRC auth tokens, throws and exception if the code passed is invalid.
        /// </summary>
        /// <param name="refreshToken">Refresh token.</param>
        /// <param name="cancellationToken">CancellationToken.</param>
        /// <returns>Tokens.</returns>
        public async Task<HmrcAuthorisationTokens> RefreshAuthTokens(string refreshToken, CancellationToken cancellationToken)
        {
            // Exchanges a refresh token through a new HmrcTokens instance and returns the new
            // token set.
            try
            {
                Trace.TraceInformation("HmrcVatApi.RefreshAuthTokens().");
                var tokens = new HmrcTokens();
                var authTokens = await tokens.RefreshHmrcTokens(refreshToken, cancellationToken);
                Trace.TraceInformation("HmrcVatApi.RefreshAuthTokens() - Tokens refreshed, returning tokens.");
                return authTokens;
            }
            catch (HmrcBadRequestException httpBadRequest)
            {
                // A bad request during refresh is traced with its errors before being recast.
                Trace.TraceError($"HmrcVatApi.RefreshAuthTokens() - HmrcBadRequestException:{httpBadRequest.Errors}.");
                // Rethrown as HmrcAuthorisationExpiredException with the same HTTP code and
                // errors, so callers handle it as an expired authorisation; an exception thrown
                // inside this catch is not caught by the general catch below.
                throw new HmrcAuthorisationExpiredException(httpBadRequest.HttpErrorCode, httpBadRequest.Errors);
            }
            catch (Exception exception)
            {
                // The specific catch above must stay first, or C# rejects the order. Every other
                // exception is traced by message only.
                Trace.TraceError("HmrcVatApi.RefreshAuthTokens() - General Exception:" + exception.Message + ".");
                // A bare throw rethrows the same exception with its original stack trace.
                throw;
            }
        }


        #region Inner Classes

        /// <summary>
        ///     Hello response class.
        /// </summary>
        private class HelloResponse
        {
            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public string Message { get; set; }
        }


        /// <summary>
        ///     Test headers response class.
        /// </summary>
        private class TestHeadersResponse
        {
            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public string Code { get; set; }


            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public string Message { get; set; }


            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public List<TestHeadersResponseDetails> Warnings { get; set; }


            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public List<TestHeadersResponseDetails> Errors { get; set; }
        }


        /// <summary>
        ///     Test headers response details.
        /// </summary>
        private class TestHeadersResponseDetails
        {
            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public string Code { get; set; }


            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public string Message { get; set; }


            // ReSharper disable once UnusedAutoPropertyAccessor.Local
            public List<string> Headers { get; set; }
        }

        #endregion
    }
}
