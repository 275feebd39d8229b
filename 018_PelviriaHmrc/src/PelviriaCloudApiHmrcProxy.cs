/*
 * Asks the vendor's cloud API for the HMRC authorisation response stored under a state value,
 * using a GET request. A success body is deserialised into HmrcAuthorisationResponse. A
 * non-success status or a cancellation returns null, which the polling loop treats as "not ready
 * yet" and retries after the poll interval.
 */
using System;
using System.Net.Http;
using System.Threading;
using System.Threading.Tasks;
using Pelviria.Shared;
using Newtonsoft.Json;

namespace Pelviria.Hmrc
{
    public class PelviriaCloudApiHmrcProxy : IPelviriaCloudApiHmrcProxy
    {
        public async Task<HmrcAuthorisationResponse> GetHmrcResponseAsync(string state, CancellationToken cancellationToken)
        {
            try
            {
                using (var httpClient = new HttpClient())
                {
                    httpClient.BaseAddress = new Uri(Config.PelviriaHmrcApiBaseUrl);
                    // The state is appended without escaping. A GUID string, as the launcher
                    // produces, holds only hex digits and hyphens.
                    var response = await httpClient.GetAsync("api/HmrcApi/Get?state=" + state, cancellationToken);
                    if (response.IsSuccessStatusCode)
                    {
                        var hmrcAuthorisationResponseJson = response.Content.ReadAsStringAsync().Result;
                        // A success body of JSON null also deserialises to null, which the caller
                        // cannot tell apart from "no response yet".
                        return JsonConvert.DeserializeObject<HmrcAuthorisationResponse>(hmrcAuthorisationResponseJson);
                    }
                }
            }
            catch (TaskCanceledException)
            {
                return null;
            }

            // A non-success status falls through to here, so a server error looks the same as a
            // pending response.
            return null;
        }
    }
}
