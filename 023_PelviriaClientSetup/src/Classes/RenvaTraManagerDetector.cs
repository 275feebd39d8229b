/*
 * Reports whether any process named "Pelviria Server Manager" is currently running.
 */
using System.Diagnostics;
using System.Linq;

namespace Pelviria.ClientSetup.Classes
{
    internal class RenvaTraManagerDetector
    {
        public bool IsRenvaTraManagerProcessRunning()
        {
            return Process.GetProcessesByName("Pelviria Server Manager").Any();
        }
    }
}
