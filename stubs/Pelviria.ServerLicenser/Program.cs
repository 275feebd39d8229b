// Stand-in for the maker's server licensing tool ("Pelviria Server Licenser.exe"), part of its licence service,
// which is not in the first commit and can't be had here. It installs and uninstalls no licence: it always refuses,
// says so and exits with failure. It writes no licence and makes no key, so the server's licence status is unchanged.
using System;

namespace Pelviria.ServerLicenser
{
    internal static class Program
    {
        private static int Main()
        {
            Console.Error.WriteLine("Pelviria Server Licenser: licensing is not available on this machine; no licence was installed or uninstalled.");
            return 1;
        }
    }
}
