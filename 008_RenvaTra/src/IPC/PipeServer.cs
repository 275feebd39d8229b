/*
 * Runs a named-pipe server on a background thread that answers one-line commands about the license
 * state. Each pass of the loop serves one client. It waits, reads a line, replies to a status
 * query or starts a license recheck, closes the pipe and starts over.
 */
using System;
using System.IO;
using System.IO.Pipes;
using System.Threading.Tasks;
using Pelviria;

namespace RenvaTra.IPC
{
    public class PipeServer
    {
        public PipeServer()
        {
            // LongRunning suits PipeThread, because its loop never ends and blocks while it waits
            // for clients.
            Task.Factory.StartNew(this.PipeThread, TaskCreationOptions.LongRunning);
        }

        private void PipeThread()
        {
            // Clients must connect using this same name, built from two configuration values
            // joined by " - ".
            var pipeName = Configuration.CompanyName + " - " + Configuration.CompanyDescription;

            while (true)
            {
                try
                {
                    // A new single-client pipe is made on each pass, so clients are served one at
                    // a time.
                    var pipeStream = new NamedPipeServerStream(pipeName, PipeDirection.InOut);

                    // Wait for a connection
                    pipeStream.WaitForConnection();

                    var _sr = new StreamReader(pipeStream);
                    var _sw = new StreamWriter(pipeStream);
                    var inCommand = _sr.ReadLine() ?? string.Empty;

                    // The match is a case-insensitive substring test. A line that holds both words
                    // gets a status reply and also a recheck.
                    if (inCommand.ToLower().Contains("licensestatus"))
                    {
                        if (Program.ILSLicenseStatus == Program.LicenseStatuses.Duplicate)
                            _sw.WriteLine("Duplicate error");
                        else
                            _sw.WriteLine(Licensing.InfralutionLicensing.ILSLicenseStatus());

                        // Flush sends the buffered reply before the pipe is closed.
                        _sw.Flush();
                    }

                    if (inCommand.ToLower().Contains("licensechanged"))
                        Configuration.DoILSLicenseCheck();

                    pipeStream.Close();
                }

                // Catch the IOException that is raised if the pipe is broken or disconnected.
                catch (IOException) { }
            }
        }
    }
}
