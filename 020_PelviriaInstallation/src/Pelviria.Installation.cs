/*
 * Starts an external program with a chosen working directory and window visibility, then awaits
 * its exit off the caller's thread.
 */
using System;
using System.IO;
using System.ServiceProcess;
using System.Threading.Tasks;

namespace Pelviria.Installation
{
    public class ProcessExecutor
    {
        public async Task Execute(string fileName, string args, bool windowVisible = false, string workingDirectory = null)
        {
            var proc = new System.Diagnostics.Process();
            proc.StartInfo.FileName = fileName;
            proc.StartInfo.Arguments = args;
            if (workingDirectory == null)
            {
                // Without a given directory, the program runs from its executable's folder, so its
                // relative paths resolve there.
                proc.StartInfo.WorkingDirectory = Path.GetDirectoryName(fileName);
            }
            else
            {
                proc.StartInfo.WorkingDirectory = workingDirectory;
            }
            if (windowVisible)
            {
                proc.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal;
                proc.StartInfo.CreateNoWindow = false;
            }
            else
            {
                proc.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
                proc.StartInfo.CreateNoWindow = true;
            }
            proc.Start();
            // The wait blocks a pool thread for up to int.MaxValue milliseconds (about 24.8 days);
            // completion says nothing of the exit code.
            await Task.Run(() => proc.WaitForExit(int.MaxValue));
        }
    }
}
