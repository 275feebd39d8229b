/*
 * Posts one feedback entry as URL-encoded form fields to api/Feedback/post under the configured
 * website base URL, using a new HttpClient for each call. Any exception thrown while building or
 * sending the request is written to the console and not rethrown.
 */
using System;
using System.Net.Http;
using System.Threading.Tasks;
using Pelviria.Shared;

namespace Pelviria.Feedback.Classes;

public class FeedbackWebServiceProxy : IFeedbackWebServiceProxy
{
    public async Task SendFeedback(string message, string email, int rating, Shared.Feedback.Sources source)
    {
        try
        {
            using var httpClient = new HttpClient();

            // Source and Rating go as decimal strings of their integer values; for example, rating
            // 5 is sent as "5".
            var formData = new FormUrlEncodedContent([
                new("Pk", "FEEDBACK_SERVICE_KEY_PLACEHOLDER"),
                new("Message", message),
                new("Source", ((int) source).ToString()),
                new("Email", email),
                new("Rating", rating.ToString())
            ]);

            httpClient.BaseAddress = new(IXTETOR.Config.PelviriaWebsiteBaseUrl);

            var response = await httpClient.PostAsync("api/Feedback/post", formData);

            if (response.IsSuccessStatusCode)
            {
                return;
            }

            return;
        }
        catch (Exception ex)
        {
            Console.WriteLine(ex);
        }
    }
}
