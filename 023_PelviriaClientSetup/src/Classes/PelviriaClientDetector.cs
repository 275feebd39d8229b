using System.Diagnostics;
using System.Linq;

namespace Pelviria.ClientSetup.Classes
{
    internal class PelviriaClientDetector
    {
        /// <summary>
        /// True when at least one process named "Pelviria" is running, which matches the unpacked
        /// Pelviria.exe.
        /// </summary>
        public bool IsPelviriaClientProcessRunning()
        {
            return Process.GetProcessesByName("Pelviria").Count() > 0;
        }
    }
}
