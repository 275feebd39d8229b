/*
 * Runs Configuration.DoILSLicenseCheck once an hour on a thread-pool timer while the monitor
 * exists. Dispose stops the timer.
 */
using System;
using System.Threading;

namespace RenvaTra.Licensing
{
    /// <summary>Repeats the licence check while the server runs, so a trial that ends is noticed.</summary>
    public class ServerLicenseMonitor : IDisposable
    {
        private readonly Timer CheckTimer;

        public ServerLicenseMonitor()
        {
            // The first check comes an hour after construction, not at once.
            CheckTimer = new Timer(o => Check(), null, TimeSpan.FromHours(1), TimeSpan.FromHours(1));
        }

        private static void Check()
        {
            // Exceptions are logged and swallowed here. An exception escaping a timer callback
            // would end the process.
            try
            {
                Configuration.DoILSLicenseCheck();
            }
            catch (Exception ex)
            {
                Log.WriteLine("ServerLicenseMonitor.Check() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
            }
        }

        public void Dispose()
        {
            CheckTimer.Dispose();
        }
    }
}
