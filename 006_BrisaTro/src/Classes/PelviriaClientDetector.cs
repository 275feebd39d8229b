using System.Diagnostics;
using System.Linq;

namespace BrisaTro.Classes
{
    class PelviriaClientDetector
    {
        public bool IsPelviriaClientProcessRunning()
        {
            // Matches by process name without extension, so any process named Pelviria counts.
            Process[] pname = Process.GetProcessesByName("Pelviria");
            return (pname.Count() > 0);
        }
    }
}
