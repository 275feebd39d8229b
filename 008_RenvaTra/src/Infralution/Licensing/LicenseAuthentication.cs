// Stand-in for the Infralution Licensing System's key authentication (the vendor library and its licence
// server can't be had). It always refuses: no key is ever authenticated here.
namespace Infralution.Licensing.Forms
{
    public static class LicenseAuthentication
    {
        /// <summary>Checks a licence key with the licence server; the stand-in answers Unauthenticated.</summary>
        public static AuthenticatedLicenseStatus Validate(string licenseKey)
        {
            return string.IsNullOrWhiteSpace(licenseKey) ? AuthenticatedLicenseStatus.InvalidKey : AuthenticatedLicenseStatus.Unauthenticated;
        }
    }
}
