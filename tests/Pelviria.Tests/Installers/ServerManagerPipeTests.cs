using System;
using System.IO;
using System.IO.Pipes;
using System.Threading.Tasks;
using Pelviria.ServerManager.IPC;
using Xunit;

namespace Pelviria.Tests.Installers
{
    /// <summary>
    /// The server manager asks each server for its licence status over the pipe the server names
    /// "company - description" (008's IPC.PipeServer).
    /// </summary>
    public class ServerManagerPipeTests
    {
        private static async Task<string> ServeOneRequest(string pipeName, string reply)
        {
            using (var server = new NamedPipeServerStream(pipeName, PipeDirection.InOut))
            {
                await Task.Factory.FromAsync(server.BeginWaitForConnection, server.EndWaitForConnection, null);
                var request = new StreamReader(server).ReadLine();
                if (reply != null)
                {
                    var writer = new StreamWriter(server);
                    writer.WriteLine(reply);
                    writer.Flush();
                }
                return request;
            }
        }

        [Fact]
        public async Task LicenceStatusIsTheServersReplyToLicenseStatus()
        {
            var company = "Acme" + Guid.NewGuid().ToString("N");
            var server = ServeOneRequest(company + " - Shop", "OK");

            var status = await new ClientNamedPipes(company, "Shop").GetServerLicenseStatus();

            Assert.Equal("LicenseStatus", await server);
            Assert.Equal("OK", status);
        }

        [Fact]
        public async Task NoServerListeningGivesUnknown()
        {
            var status = await new ClientNamedPipes("Nobody" + Guid.NewGuid().ToString("N"), "Shop").GetServerLicenseStatus();

            Assert.Equal("Unknown", status);
        }

        [Fact]
        public async Task LicenceChangeIsSentAsLicenseChanged()
        {
            var company = "Acme" + Guid.NewGuid().ToString("N");
            var server = ServeOneRequest(company + " - Shop", null);

            new ClientNamedPipes(company, "Shop").NotifyServerLicenseChanged();

            Assert.Equal("LicenseChanged", await server);
        }
    }
}
