namespace Pelviria.Hmrc
{
    /// <summary>
    /// JSON body of a successful /oauth/token reply.
    /// </summary>
    public class HmrcAuthorisationTokenResponseJson
    {
        public string access_token { get; set; }
        public string refresh_token { get; set; }
    }
}
