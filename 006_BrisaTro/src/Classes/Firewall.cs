/*
 * Adds Windows Firewall allow rules by running netsh advfirewall through ProcessExecutor.
 * AllowProgram adds an inbound and an outbound rule for one executable, and AllowPort adds one
 * inbound TCP rule; every rule covers all profiles.
 */
using Pelviria.Installation;
using System.Threading.Tasks;

namespace BrisaTro.Classes
{
    public class Firewall
    {
        readonly ProcessExecutor Executor;

        public Firewall()
        {
            Executor = new ProcessExecutor();
        }

        public async Task AllowProgram(string path, string description)
        {
            // Allow program inbound
            var arguments = string.Format("advfirewall firewall add rule name=\"{0} IN\" dir=in action=allow program=\"{1}\" enable=yes profile=any", description, path);
            await Executor.Execute("netsh", arguments, false, null);

            // Allow program outbound
            arguments = string.Format("advfirewall firewall add rule name=\"{0} OUT\" dir=out action=allow program=\"{1}\" enable=yes profile=any", description, path);
            await Executor.Execute("netsh", arguments, false, null);
        }

        /// <summary>
        /// The port fills both the rule name and localport; for example, 8080 gives a rule name
        /// ending "TCP Port 8080 IN".
        /// </summary>
        public async Task AllowPort(int port)
        {
            var arguments = string.Format("advfirewall firewall add rule name=\"Pelviria allow TCP Port {0} IN\" dir=in action=allow protocol=\"TCP\" localport={1} enable=yes profile=any", port, port);
            await Executor.Execute("netsh", arguments, false, null);
        }
    }
}
