using System;
using System.Threading.Tasks;
using Pelviria.ServerManager.IPC;
using Xunit;
using Configuration = RenvaTra.Configuration;

namespace Pelviria.Tests.Installers
{
    /// <summary>
    /// The server manager asks each server for its licence status over the pipe the server names
    /// "company - description": 008's IPC.PipeServer, started by the server of the ServerHost fixture, which runs its trial.
    /// </summary>
    [Collection("Server")]
    public class ServerManagerPipeTests
    {
        private readonly ClientNamedPipes Pipes;

        // the server's company name and description, as its start read them from its database
        public ServerManagerPipeTests(ServerHost server) => Pipes = new ClientNamedPipes(Configuration.CompanyName, Configuration.CompanyDescription);

        [Fact]
        public async Task LicenceStatusIsTheServersTrialStatus()
        {
            Assert.Equal("Trial", await Pipes.GetServerLicenseStatus());
        }

        [Fact]
        public async Task AfterALicenceChangeTheServerChecksAgainAndStillAnswers()
        {
            Pipes.NotifyServerLicenseChanged();

            // the pipe opens again once the check is done
            string status = null;
            for (int i = 0; i < 40 && (status = await Pipes.GetServerLicenseStatus()) == "Unknown"; i++) await Task.Delay(250);
            Assert.Equal("Trial", status);
        }

        [Fact]
        public async Task NoServerListeningGivesUnknown()
        {
            var status = await new ClientNamedPipes("Nobody" + Guid.NewGuid().ToString("N"), "Shop").GetServerLicenseStatus();

            Assert.Equal("Unknown", status);
        }
    }
}
