/*
 * Drives a named Windows service by running sc.exe commands and polls its state with
 * ServiceController. The name must be set first, through either the two-argument constructor or
 * SetServiceName, and each service operation checks this before acting. Start and stop run the
 * sc.exe command and then wait for the matching state for up to 90 seconds, and stop adds a
 * further fixed pause. Create registers the service binary with an automatic or disabled start
 * mode and then sets its description text.
 */
using System;
using System.Linq;
using System.ServiceProcess;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Pelviria.Processes;

namespace Pelviria.Installation
{
    public class ServerService : IServerService
    {
        private readonly Processes.ProcessExecutor Process;
        public string ServiceName { get; set; }
        /// <summary>
        /// Milliseconds, used as the Task.Delay cap in WaitForService, so a start or stop waits at
        /// most 90 seconds for the target state.
        /// </summary>
        private readonly int ServiceTimeout = 90000;

        public ServerService()
        {
            Process = new Processes.ProcessExecutor(null);
        }
        public ServerService(string companyName, string companyDescription)
        {
            Process = new Processes.ProcessExecutor(null);
            // For example, company "A" and description "B" give "Pelviria Server (A - B)", the
            // name passed to sc.exe and to ServiceController.
            ServiceName = "Pelviria Server (" + companyName + " - " + companyDescription + ")";
        }

        public void SetServiceName(string companyName, string companyDescription)
        {
            ServiceName = "Pelviria Server (" + companyName + " - " + companyDescription + ")";
        }

        private void VerifyServiceNameSet()
        {
            if (string.IsNullOrEmpty(ServiceName))
            {
                throw new Exception("ServiceName must be initialised via SetServiceName() when using parameterless constructor!");
            }
        }

        /// <summary>
        /// Wraps a value in double quotes so sc.exe receives it as one argument. Null becomes "".
        /// For a"b the result is "a\"b", and for C:\dir\ it is "C:\dir\\".
        /// </summary>
        private static string QuoteArgument(string value)
        {
            var builder = new StringBuilder("\"");
            var backslashes = 0;
            foreach (var c in value ?? string.Empty)
            {
                if (c == '\\') { backslashes++; continue; }
                // A run of backslashes before a quote is doubled plus one so the quote is escaped;
                // before any other character the run is copied unchanged.
                builder.Append('\\', c == '"' ? backslashes * 2 + 1 : backslashes);
                builder.Append(c);
                backslashes = 0;
            }
            // A trailing run is doubled so the closing quote is not read as escaped.
            builder.Append('\\', backslashes * 2).Append('"');
            return builder.ToString();
        }

        public async Task StopServer()
        {
            VerifyServiceNameSet();

            // The sc.exe command only requests the stop; the wait below holds the call until the
            // service reports Stopped or the timeout passes.
            await Process.ExecuteCommandLineAsync("sc.exe", "stop " + QuoteArgument(ServiceName));
            await WaitForService(ServiceControllerStatus.Stopped);
        }

        public async Task StartServer()
        {
            VerifyServiceNameSet();

            await Process.ExecuteCommandLineAsync("sc.exe", "start " + QuoteArgument(ServiceName));
            await WaitForService(ServiceControllerStatus.Running);
        }

        private bool DoesServiceExist()
        {
            VerifyServiceNameSet();

            var services = ServiceController.GetServices();

            // Compares against the service key name, exactly and case-sensitively, not against the
            // display name.
            var service = services.FirstOrDefault(s => s.ServiceName == ServiceName);

            return service != null;

        }
        private async Task WaitForService(ServiceControllerStatus serviceState)
        {
            VerifyServiceNameSet();
            // If the service is missing, the method returns at once, which also skips the
            // post-stop pause.
            if (!DoesServiceExist()) return;

            var sc = new ServiceController(ServiceName);
            var cts = new CancellationTokenSource();
            // Polls every 250 ms on a worker thread. Whichever finishes first, the target state or
            // the timeout delay, ends the wait, and a timeout raises no error.
            await Task.WhenAny(Task.Run(() =>
            {
                while (sc.Status != serviceState && !cts.IsCancellationRequested)
                {
                    Thread.Sleep(250);
                    sc.Refresh();
                }
                sc.Dispose();
            }), Task.Delay(ServiceTimeout));
            // If the timeout won, this makes the polling loop exit at its next check instead of
            // running on.
            cts.Cancel();

            if (serviceState == ServiceControllerStatus.Stopped)
            {
                await Task.Delay(8000); // Sometimes we need to wait before sc.exe allows the service to restart
            }
        }
        public string ServiceStatus()
        {
            VerifyServiceNameSet();
            // A missing service reports "Unknown" rather than throwing.
            if (!DoesServiceExist()) return "Unknown";

            var sc = new ServiceController(ServiceName);
            return sc.Status.ToString();
        }
        public ServiceStartMode ServiceStartType()
        {
            VerifyServiceNameSet();
            // A missing service reports Automatic, the same as CreateService's default.
            if (!DoesServiceExist()) return ServiceStartMode.Automatic;

            var s = new ServiceController(ServiceName);
            return s.StartType;
        }

        public async Task CreateService(string servicePath, ServiceStartMode startMode = ServiceStartMode.Automatic)
        {
            VerifyServiceNameSet();

            var process = new Processes.ProcessExecutor(null);

            // Only Disabled is passed through; Manual and every other mode are created as start=
            // auto.
            if (startMode == ServiceStartMode.Disabled)
            {
                await process.ExecuteCommandLineAsync("sc.exe", "create " + QuoteArgument(ServiceName) + " binpath= " + QuoteArgument(servicePath) + " start= disabled");

            }
            else
            {
                await process.ExecuteCommandLineAsync("sc.exe", "create " + QuoteArgument(ServiceName) + " binpath= " + QuoteArgument(servicePath) + " start= auto");
            }

            await process.ExecuteCommandLineAsync("sc.exe", "description " + QuoteArgument(ServiceName) + " \"Pelviria Server Service. Provides access to the Pelviria database for Pelviria clients. If this service is stopped Pelviria Clients will no longer be able to access the Pelviria database.\"");
        }

        public async Task DeleteService()
        {
            VerifyServiceNameSet();
            var process = new Processes.ProcessExecutor(null);
            await process.ExecuteCommandLineAsync("sc.exe", "delete " + QuoteArgument(ServiceName));
        }
    }
}
