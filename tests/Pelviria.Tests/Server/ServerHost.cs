using System;
using System.Configuration;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using IXTETOR;
using Configuration = RenvaTra.Configuration;
using Connections = RenvaTra.Connections;
using Xunit;

namespace Pelviria.Tests
{
    /// <summary>The tests that share one running server (the ServerHost fixture).</summary>
    [CollectionDefinition("Server")]
    public class ServerCollection : ICollectionFixture<ServerHost>
    {
    }

    /// <summary>
    /// A test class of the "Server" collection: 022's connector pointed at the server as the administrator's client, and
    /// a token of the run that the names of the rows it makes carry (so runs and other tests' rows don't meet).
    /// </summary>
    public abstract class ServerClientTests
    {
        protected readonly string Run = Guid.NewGuid().ToString("N").Substring(0, 8);

        protected ServerClientTests(ServerHost server)
        {
            server.UseAsClient(ServerHost.AdminUser, ServerHost.AdminPassword);
        }

        protected static global::IXTETOR.db.PelviriaEntities Ctx() => RenvaTraConnector.ContextWithTracking();

        protected static T Add<T>(global::IXTETOR.db.PelviriaEntities ctx, string set, T entity)
        {
            ctx.AddObject(set, entity);
            ctx.SaveChanges();
            return entity;
        }
    }

    /// <summary>
    /// RenvaTra's host started in this process as Program.Start starts it (configuration check, licence, port, SSL
    /// through the netsh stand-in, OData host, queues, task scheduler, ...) on a free port, against the database of the
    /// test's App.config (the tests' own, `pelviria_tests`, which .ci/run creates from the same script as `pelviria`), or the one PELVIRIA_DB_CONNECTION names (a MySQL
    /// connection string, e.g. "server=127.0.0.1;port=3306;database=mine;uid=renvatra;pwd=renvatra;CharSet=utf8").
    /// Clients reach it through 022's own connector.
    /// </summary>
    public class ServerHost : IDisposable
    {
        public const string ConnectionVariable = "PELVIRIA_DB_CONNECTION";

        /// <summary>The administrator the database script seeds (README).</summary>
        public const string AdminUser = "Administrator";
        public const string AdminPassword = "pelviria";

        private static readonly Type Program = typeof(Configuration).Assembly.GetType("RenvaTra.Program", true);

        public int Port { get; }

        private readonly string OriginalConnection;

        /// <summary>The server's GUID, whose middle characters the client sends as its identification token.</summary>
        public string Guid => Configuration.GUID;

        public ServerHost()
        {
            OriginalConnection = UseConnection(System.Environment.GetEnvironmentVariable(ConnectionVariable));
            // netsh (the stand-in next to RenvaTra.exe) is found on PATH, as Mono looks for it.
            System.Environment.SetEnvironmentVariable("PATH", AppDomain.CurrentDomain.BaseDirectory + System.IO.Path.PathSeparator + System.Environment.GetEnvironmentVariable("PATH"));

            Configuration.LocalPreferredIPPort = FreePort();
            Call("InitialisePaths");
            Call("Start", (object)new string[0]);
            Port = Connections.LocalServerPort;
        }

        /// <summary>A context of 022's connector on this server with the credentials a client sends.</summary>
        public global::IXTETOR.db.PelviriaEntities Connect(string username, string password) =>
            RenvaTraConnector.AdHocContextWithTracking(IPAddress.Loopback, Port, username, password, Licensing.GetServerGuidMiddleCharacters(Guid));

        /// <summary>Points 022's static connector (used by IXTETOR's own calls) at this server, as the client's login does.</summary>
        public void UseAsClient(string username, string password)
        {
            RenvaTraConnector.SetURI(IPAddress.Loopback, Port);
            RenvaTraConnector.SetCredentials(username, password, Licensing.GetServerGuidMiddleCharacters(Guid));
        }

        public void Dispose()
        {
            Call("Stop");
            UseConnection(OriginalConnection);
        }

        private static void Call(string method, params object[] args) =>
            Program.GetMethod(method, BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public).Invoke(null, args);

        private static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Any, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        /// <summary>
        /// Replaces the provider connection string of PelviriaEntities in this test run's configuration file (until Dispose
        /// puts it back); the one it replaced.
        /// </summary>
        private static string UseConnection(string providerConnection)
        {
            if (string.IsNullOrEmpty(providerConnection))
                return null;
            var file = new ExeConfigurationFileMap { ExeConfigFilename = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile };
            var config = ConfigurationManager.OpenMappedExeConfiguration(file, ConfigurationUserLevel.None);
            var entry = config.ConnectionStrings.ConnectionStrings["PelviriaEntities"];
            int at = entry.ConnectionString.IndexOf("provider connection string=", StringComparison.Ordinal);
            string original = entry.ConnectionString.Substring(at + "provider connection string=".Length).Trim('"');
            entry.ConnectionString = entry.ConnectionString.Substring(0, at) + "provider connection string=\"" + providerConnection + "\"";
            config.Save();
            ConfigurationManager.RefreshSection("connectionStrings");
            return original;
        }
    }
}
