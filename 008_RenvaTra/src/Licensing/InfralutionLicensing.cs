using System;
using System.Globalization;
using System.Linq;
using Infralution.Licensing.Forms;

namespace RenvaTra.Licensing
{
    /// <summary>
    /// The server's licence and trial state. The licence key is kept in the Licences table; a key only counts
    /// once the licensing system authenticates it. Without one the server runs for TrialLengthDays from its
    /// first run (Configuration.DateFirstRun).
    /// </summary>
    public static class InfralutionLicensing
    {
        public const int TrialLengthDays = 30;

        /// <summary>Logs the trial state at start; ServerLicenseMonitor re-checks it while the server runs.</summary>
        public static void InitialiseTrialPeriodMonitor()
        {
            if (IsLicenseActivated())
                return;
            DateTime? end = TrialEndDate();
            Log.WriteLine(end == null ? "Trial period: no first run date recorded." : $"Trial period ends {end.Value:dd/MM/yyyy HH:mm}.");
        }

        /// <summary>The licence key installed for this server, or null.</summary>
        public static string LicenseKey()
        {
            using (var db = new PelviriaEntities())
            {
                return db.Licences.Select(l => l.String).FirstOrDefault(s => s != null && s != "");
            }
        }

        public static bool IsLicenseActivated()
        {
            string key = LicenseKey();
            return key != null && LicenseAuthentication.Validate(key) == AuthenticatedLicenseStatus.Valid;
        }

        public static bool IsWithinTrialPeriod()
        {
            DateTime? end = TrialEndDate();
            return end != null && DateTime.Now < end.Value;
        }

        /// <summary>The status the server manager reads over the pipe: "OK" for a licensed server.</summary>
        public static string ILSLicenseStatus()
        {
            if (IsLicenseActivated())
                return "OK";
            return IsWithinTrialPeriod() ? "Trial" : "Trial expired";
        }

        private static DateTime? TrialEndDate()
        {
            // SetCreationDate stores the first run date in the invariant culture.
            if (DateTime.TryParse(Configuration.DateFirstRun, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime firstRun))
                return firstRun.AddDays(TrialLengthDays);
            return null;
        }
    }
}
