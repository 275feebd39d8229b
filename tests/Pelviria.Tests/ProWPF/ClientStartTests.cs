extern alias ProWpf;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using Pelviria.User;
using Xunit;
using Fake = Pelviria.Tests.User.InterfaceFake<IXTETOR.DAL.Interfaces.IPermissionsDynamic>;

namespace Pelviria.Tests
{
    /// <summary>
    /// The client's start without WPF: the signed-in user's permissions after a logout, and the LAN discovery
    /// request the client sends, answered by the discovery listener of the server the ServerHost fixture starts.
    /// </summary>
    [Collection("Server")]
    public class ClientStartTests
    {
        private readonly ServerHost Server;

        public ClientStartTests(ServerHost server) => Server = server;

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
        public void TheServerAnswersTheClientsDiscoveryFromItsAddressOnTheClientsSubnet()
        {
            // As the client's Discover (005's Connections.DiscoverAsync) asks: a local broadcast address, on every port of
            // the servers' discovery range, naming the port it listens on for the answers. The server answers to that
            // subnet's broadcast address with its own address there (never loopback) and its port. The subnet is the test
            // network .ci/run makes on this machine (the veth pair pelviria0/pelviria1), so no request or answer leaves it.
            var lan = ProWpf::Pelviria.Network.IPAddressesAndMasks().Single(a => System.Net.NetworkInformation.NetworkInterface
                .GetAllNetworkInterfaces().Single(n => n.Name == "pelviria0").GetIPProperties().UnicastAddresses.Any(u => u.Address.Equals(a.IpAddress)));
            using (var client = new UdpClient(new IPEndPoint(IPAddress.Any, 0)) { EnableBroadcast = true })
            {
                var clientPort = ((IPEndPoint) client.Client.LocalEndPoint).Port;
                var request = Encoding.ASCII.GetBytes("PelviriaClientDiscoveryRequest" + "|" + clientPort);
                for (var port = 5432; port < 5532; port++)
                    client.Send(request, request.Length, new IPEndPoint(ProWpf::Pelviria.Network.BroadcastIP(lan), port));

                // other servers on this machine answer too
                client.Client.ReceiveTimeout = 10000;
                var from = new IPEndPoint(IPAddress.Any, 0);
                global::IXTETOR.Connections.SerialisableConnection answer;
                do answer = global::IXTETOR.Connections.DeserialiseConnection(Encoding.ASCII.GetString(client.Receive(ref from)));
                while (answer.GUID != Server.Guid);

                Assert.Equal(Server.Port, answer.LocalPort);
                Assert.Equal(lan.IpAddress.ToString(), answer.LocalIP);
            }
        }
    }
}
