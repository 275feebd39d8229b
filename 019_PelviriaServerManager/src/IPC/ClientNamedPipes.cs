using System;
using System.IO; // to read data off the byte streams (i.e. StreamWriter)
using System.IO.Pipes;
using System.Threading.Tasks;

#pragma warning disable CS1574

namespace Pelviria.ServerManager.IPC
{
    /// <summary>
    /// Opens up the stream to the Named Pipe
    /// Lets you read data from it and write data to it
    /// </summary>
    public class ClientNamedPipes
    {
        /// <summary>
        /// Server, client access pipe
        /// </summary>
        public string ServerPipeName { get; set; }

        public ClientNamedPipes(string companyName, string companyDescription)
        {
            // The pipe name has to match the one the server instance listens on, built from
            // company name and description, e.g. "Acme - Main".
            ServerPipeName = companyName + " - " + companyDescription;
        }

        /// <summary>
        /// Asks the server over the Named Pipe for its license status
        /// </summary>
        public async Task<string> GetServerLicenseStatus()
        {
            return await Task.Run(() =>
            {
                var namedPipeClient = new NamedPipeClientStream(".", ServerPipeName);

                try
                {
                    // Waits at most 250 ms, so an instance that isn't running gives "Unknown"
                    // quickly instead of blocking the refresh.
                    namedPipeClient.Connect(250);

                    var streamReader = new StreamReader(namedPipeClient);
                    var streamWriter = new StreamWriter(namedPipeClient);

                    streamWriter.WriteLine("LicenseStatus");
                    streamWriter.Flush();

                    return streamReader.ReadLine();
                }
                catch (Exception)
                {
                    // Any failure, whether connect, write or read, is reported as "Unknown"
                    // instead of being thrown to the caller.
                    return "Unknown";
                }
            });
        }

        public void NotifyServerLicenseChanged()
        {
            var namedPipeClient = new NamedPipeClientStream(".", ServerPipeName);

            try
            {
                namedPipeClient.Connect(250);
            }
            catch (Exception)
            {
                // An instance that isn't listening is skipped without any error.
                return;
            }

            var streamWriter = new StreamWriter(namedPipeClient);

            streamWriter.WriteLine("LicenseChanged");
            streamWriter.Flush();
        }
    }
}
