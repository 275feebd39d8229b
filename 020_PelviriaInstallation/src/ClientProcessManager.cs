using System.Diagnostics;
using System.Threading.Tasks;

namespace Pelviria.Installation
{
    public class ClientProcessManager
    {
        /// <summary>
        /// Ends every running Pelviria.exe and waits until each has exited.
        /// </summary>
        public async Task KillPelviriaProClientProcesses()
        {
            await Task.Run(() =>
            {
                foreach (var process in Process.GetProcessesByName("Pelviria"))
                {
                    process.Kill();
                    process.WaitForExit();
                }
            });
        }
    }
}
