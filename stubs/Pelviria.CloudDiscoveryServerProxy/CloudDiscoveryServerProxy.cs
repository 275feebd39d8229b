// Stand-in for the client of the vendor's cloud discovery server. The registrations it would hold
// (servers by GUID with their public address, and the cloud e-mail addresses allowed on each) are
// kept in a file on this machine, so discovery finds the servers registered here.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json;
using Pelviria.CloudDiscoveryService;

namespace Pelviria.CloudDiscoveryService
{
    public class Server
    {
        public string GUID { get; set; }
        public string PublicIPAddress { get; set; }
        public int Port { get; set; }
        public string CompanyName { get; set; }
        public string CompanyDescription { get; set; }
        public DateTime LastRegistered { get; set; }
        public List<string> UserEmailAddresses { get; set; } = new List<string>();
    }
}

namespace Pelviria
{
    public static class CloudDiscoveryServerProxy
    {
        private static readonly object FileLock = new object();

        /// <summary>The registry file; the PELVIRIA_DISCOVERY_FILE environment variable points it elsewhere.</summary>
        public static string RegistryFile =>
            System.Environment.GetEnvironmentVariable("PELVIRIA_DISCOVERY_FILE") ??
            Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "Pelviria", "CloudDiscovery.json");

        public static void RegisterServer(string guid, string publicIp, int port, string companyName, string companyDescription)
        {
            Update(servers =>
            {
                var server = servers.FirstOrDefault(s => s.GUID == guid);
                if (server == null) servers.Add(server = new Server { GUID = guid });
                server.PublicIPAddress = publicIp;
                server.Port = port;
                server.CompanyName = companyName;
                server.CompanyDescription = companyDescription;
                server.LastRegistered = DateTime.Now;
            });
        }

        public static void RegisterUser(string emailAddress, string serverGuid)
        {
            Update(servers =>
            {
                var server = servers.FirstOrDefault(s => s.GUID == serverGuid)
                             ?? throw new InvalidOperationException("Server " + serverGuid + " is not registered with the discovery server.");
                if (!server.UserEmailAddresses.Contains(emailAddress, StringComparer.OrdinalIgnoreCase))
                    server.UserEmailAddresses.Add(emailAddress);
            });
        }

        public static void DeregisterUser(string emailAddress, string serverGuid)
        {
            Update(servers => servers.Where(s => s.GUID == serverGuid).ToList()
                .ForEach(s => s.UserEmailAddresses.RemoveAll(e => string.Equals(e, emailAddress, StringComparison.OrdinalIgnoreCase))));
        }

        /// <summary>The servers the e-mail address is registered on.</summary>
        public static List<Server> GetServers(string emailAddress)
        {
            lock (FileLock)
            {
                return Load().Where(s => s.UserEmailAddresses.Contains(emailAddress, StringComparer.OrdinalIgnoreCase)).ToList();
            }
        }

        private static void Update(Action<List<Server>> change)
        {
            lock (FileLock)
            {
                var servers = Load();
                change(servers);
                Directory.CreateDirectory(Path.GetDirectoryName(RegistryFile));
                File.WriteAllText(RegistryFile, JsonConvert.SerializeObject(servers));
            }
        }

        private static List<Server> Load()
        {
            return File.Exists(RegistryFile)
                ? JsonConvert.DeserializeObject<List<Server>>(File.ReadAllText(RegistryFile)) ?? new List<Server>()
                : new List<Server>();
        }
    }
}
