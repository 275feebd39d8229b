using System;
using System.Data.Services.Client;
using System.Linq;
using Xunit;

namespace Pelviria.Tests
{
    /// <summary>
    /// The server started as Program.Start starts it serves the client: 022's connector, with the credentials a client
    /// sends, reads a seeded entity set as the README's administrator, and a wrong password is refused.
    /// </summary>
    [Collection("Server")]
    public class ServerStartTests
    {
        private readonly ServerHost Server;

        public ServerStartTests(ServerHost server)
        {
            Server = server;
        }

        [Fact]
        public void AdministratorReadsSeededSetAndWrongPasswordIsRefused()
        {
            var statuses = Server.Connect(ServerHost.AdminUser, ServerHost.AdminPassword).OrderStatuses.ToList();
            Assert.Contains(statuses, s => s.OrderStatusId == 11 && s.Description == "New Order" && s.OrderStatusTypeId == 2);

            var refused = Assert.ThrowsAny<InvalidOperationException>(() => Server.Connect(ServerHost.AdminUser, "wrong").OrderStatuses.ToList());
            Exception cause = refused;
            while (cause != null && !(cause is DataServiceClientException))
                cause = cause.InnerException;
            Assert.Equal(401, ((DataServiceClientException)cause)?.StatusCode);
        }

        /// <summary>A setting the client writes (an update of its seeded row, found by key on the server) reads back.</summary>
        [Fact]
        public void ClientWritesSeededSetting()
        {
            Server.UseAsClient(ServerHost.AdminUser, ServerHost.AdminPassword);
            string name = "Company " + Guid.NewGuid().ToString("N");

            global::IXTETOR.Config.SetConfigValue("COMPANY_NAME", name, null);

            Assert.Equal(name, global::IXTETOR.Config.GetConfigValue("COMPANY_NAME"));
        }
    }
}
