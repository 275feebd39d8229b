/*
 * Adds Windows Firewall allow rules by running netsh advfirewall commands through ProcessExecutor.
 * AllowProgram adds an inbound rule and then an outbound rule for one executable, named by the
 * description plus " IN" or " OUT". AllowPort adds a single inbound TCP rule. Every rule is
 * enabled for all profiles.
 */
using System.Threading.Tasks;
using Pelviria.Processes;

namespace Pelviria.ClientSetup.Classes
{
    public class Firewall
    {
        private readonly ProcessExecutor Executor;

        public Firewall()
        {
            Executor = new ProcessExecutor();
        }

        public async Task AllowProgram(string path, string description)
        {
            var arguments = @"advfirewall firewall add rule name=""" + description +
                            @" IN"" dir=in action=allow program=""" + path +
                            @""" enable=yes profile=any";
            await Executor.ExecuteCommandLineAsync("netsh", arguments);

            var arguments2 = @"advfirewall firewall add rule name=""" + description +
                            @" OUT"" dir=out action=allow program=""" + path +
                            @""" enable=yes profile=any";
            await Executor.ExecuteCommandLineAsync("netsh", arguments2);
        }

        public async Task AllowPort(int port)
        {
            // Both format slots take the same port. For example, 8080 gives the rule name
            // "Pelviria allow TCP Port 8080 IN" and localport=8080.
            var arguments = string.Format(@"advfirewall firewall add rule name=""Pelviria allow TCP Port {0} IN"" dir=in action=allow protocol=""TCP"" localport={1} enable=yes profile=any", port, port);
            await Executor.ExecuteCommandLineAsync("netsh", arguments);
        }
    }
}
