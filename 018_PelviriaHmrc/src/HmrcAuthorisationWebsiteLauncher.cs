/*
 * Builds the HMRC authorise URL with a fresh random GUID as the state value, then hands it to
 * Process.Start to open in the user's browser. It returns the state so the caller can poll the
 * proxy for the matching response.
 */
using System;
using System.Diagnostics;
using System.Net;

namespace Pelviria.Hmrc
{
    public class HmrcAuthorisationWebsiteLauncher : IHmrcAuthorisationWebsiteLauncher
    {
        // Send the user to the Hmrc website to authorise
        public string LaunchHmrcAuthorisationWebPage()
        {
            var state = Guid.NewGuid().ToString();

            // Only redirect_uri is URL-encoded here; the scope string already holds %20
            // separators.
            var url = Config.HmrcApiBaseUrl + "oauth/authorize?" +
                            "response_type=code&client_id=" + Config.ClientId + "&scope=" + Config.VatScope +
                            "&state="+state+"&redirect_uri=" + WebUtility.UrlEncode(Config.RedirectUrl);
                            
            Process.Start(url);

            return state;
        }
    }
}
