namespace Pelviria.Hmrc
{
    /// <summary>
    /// Answer the vendor relay holds for one sign-in state: the one-time authorisation code, or the
    /// error HMRC sent back to the redirect.
    /// </summary>
    public class HmrcAuthorisationResponse
    {
        public string AuthorisationCode { get; set; }
        public string Error { get; set; }
        public string ErrorDescription { get; set; }
    }
}
