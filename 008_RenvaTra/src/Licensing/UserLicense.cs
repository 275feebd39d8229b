/*
 * Tracks in memory which machine each user name is tied to, in one static list shared by every
 * caller. AddClientRegistration accepts only e-mail-shaped names and sets or updates that user's
 * machine. IsUserRegisteredOnMachine checks the pair and registers unknown users on first sight.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR;

namespace RenvaTra.Licensing
{
    public static class UserLicenseManager
    {
        public static List<UserLicense> UserLicenses = new List<UserLicense>();

        public static void AddClientRegistration(string userName, string machineName)
        {
            // Names that are not e-mail addresses are ignored without any error.
            if (!Helpers.IsEmailAddress(userName))
                return;

            var license = UserLicenses.Where(u => u.UserName == userName).FirstOrDefault();

            if (license == null)
                UserLicenses.Add(new UserLicense { UserName = userName, MachineName = machineName });
            else
                license.MachineName = machineName;
        }

        public static bool IsUserRegisteredOnMachine(string userName, string machineName)
        {
            var machineAndNameMatch = UserLicenses.Any(x => x.MachineName == machineName && x.UserName == userName);

            // There are three cases. A matching pair returns true. An unknown user is bound to
            // this machine and returns true. A known user on another machine returns false, so
            // "a@x" on M1 checked from M2 gives false. Unlike AddClientRegistration, no e-mail
            // check is made here.
            if (!machineAndNameMatch && !UserLicenses.Any(x => x.UserName == userName))
            {
                UserLicenses.Add(new UserLicense { UserName = userName, MachineName = machineName });
                return true;
            }

            return machineAndNameMatch;
        }

        public class UserLicense
        {
            public string UserName { get; set; }
            public string MachineName { get; set; }
        }
    }
}
