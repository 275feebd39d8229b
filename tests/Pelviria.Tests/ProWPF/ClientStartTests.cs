using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Pelviria.User;
using Xunit;
using Fake = Pelviria.Tests.User.InterfaceFake<IXTETOR.DAL.Interfaces.IPermissionsDynamic>;

namespace Pelviria.Tests
{
    /// <summary>
    /// The client's start without WPF: the signed-in user's permissions after a logout, and the LAN discovery
    /// request the client sends, taken by the server's discovery listener on the loopback address only.
    /// </summary>
    // The discovery listener logs where the server's paths point, which other server tests set: run alone.
    [CollectionDefinition(nameof(ClientStartTests), DisableParallelization = true)]
    [Collection(nameof(ClientStartTests))]
    public class ClientStartTests
    {
        [Fact]
        public void TheNextUserAfterLogoutGetsTheirOwnPermissions()
        {
            var permissions = new Fake().On("GetPermissions",
                a => (int) a[0] == 1 ? new List<string> { "ALLOW_ACCESS_ACCOUNTS" } : new List<string> { "ALLOW_ACCESS_EPOS" });
            var user = new PelviriaUser(new PermissionCache(permissions.Object), null, null) { UserId = 1 };

            Assert.True(user.HasPermission("ALLOW_ACCESS_ACCOUNTS"));
            Assert.True(user.HasPermission("ALLOW_ACCESS_ACCOUNTS"));

            // logout, then the next login sets its user on the same user singleton, as frmMain's Login does
            user.UserId = 2;
            Assert.False(user.HasPermission("ALLOW_ACCESS_ACCOUNTS"));
            Assert.True(user.HasPermission("ALLOW_ACCESS_EPOS"));

            Assert.Equal(new[] { 1, 2 }, permissions.ArgsOf("GetPermissions").Select(a => (int) a[0]));
        }

        [Fact]
        public void TheServersDiscoveryListenerTakesTheClientsRequestOnLoopback()
        {
            // The listener answers only from an address of its own on the client's subnet, to that subnet's
            // broadcast address, and never advertises its loopback address: on loopback the request is taken
            // (and logged) but not answered.
            var server = typeof(RenvaTra.Configuration).Assembly;
            var logPath = server.GetType("RenvaTra.Program").GetField("LogPath");
            // a log of its own, so that no earlier run's lines count
            var serverLog = logPath.GetValue(null);
            logPath.SetValue(null, Path.Combine(Path.GetTempPath(), "pelviria-client-start-" + Guid.NewGuid().ToString("N")));
            var log = (string) logPath.GetValue(null) + "\\RenvaTra.log";
            var listenerType = server.GetType("Pelviria.Networking.NetworkListener");
            var listener = Activator.CreateInstance(listenerType, 48123);
            try
            {
                using (var client = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0)))
                {
                    // the request the client's Discover sends, naming the port it listens on for answers
                    var clientPort = ((IPEndPoint) client.Client.LocalEndPoint).Port;
                    var request = Encoding.ASCII.GetBytes("PelviriaClientDiscoveryRequest" + "|" + clientPort);

                    bool Taken()
                    {
                        try { return File.Exists(log) && File.ReadAllLines(log).Any(l => l.Contains("discovery request received from 127.0.0.1")); }
                        catch (IOException) { return false; }
                    }

                    var taken = false;
                    for (var attempt = 0; attempt < 50 && !(taken = Taken()); attempt++)
                    {
                        // every port of the servers' discovery range, as the client asks it, on the loopback address
                        for (var port = 5432; port < 5532; port++)
                            client.Send(request, request.Length, new IPEndPoint(IPAddress.Loopback, port));
                        Thread.Sleep(200);
                    }

                    Assert.True(taken);
                    Assert.Equal(0, client.Available);
                }
            }
            finally
            {
                listenerType.GetMethod("Terminate").Invoke(listener, null);
                Thread.Sleep(100);
                try { Directory.Delete((string) logPath.GetValue(null), true); } catch (IOException) { }
                logPath.SetValue(null, serverLog);
            }
        }
    }
}
