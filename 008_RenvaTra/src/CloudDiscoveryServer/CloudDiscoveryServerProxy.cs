using System;
using System.Linq;
using RenvaTra.CloudDiscoveryServer;

namespace RenvaTra
{
    public partial class CloudDiscoveryServerRegistrar
    {
        /// <summary>The discovery server at Baseuri, asked afresh for each registration.</summary>
        private CloudDiscoveryServerProxy CloudDiscoveryServerProxy => new CloudDiscoveryServerProxy(new Uri(Baseuri));
    }

    /// <summary>Registers this server, and the cloud e-mail addresses of its users, with the discovery server's OData service.</summary>
    public class CloudDiscoveryServerProxy
    {
        private readonly Uri ServiceRoot;

        public CloudDiscoveryServerProxy(Uri serviceRoot)
        {
            ServiceRoot = serviceRoot;
        }

        /// <summary>Adds or refreshes the server's entry under its GUID.</summary>
        public void RegisterServer(string guid, string publicIP, int publicIPPort, string companyName, string companyDescription)
        {
            var ctx = new CloudDiscoveryModel(ServiceRoot);
            var server = ctx.Servers.Where(s => s.GUID == guid).FirstOrDefault();
            if (server == null)
            {
                server = Server.CreateServer(guid, publicIPPort, DateTime.Now);
                ctx.AddToServers(server);
            }
            else
            {
                ctx.UpdateObject(server);
            }
            server.PublicIPAddress = publicIP;
            server.Port = publicIPPort;
            server.CompanyName = companyName;
            server.CompanyDescription = companyDescription;
            server.LastRegistered = DateTime.Now;
            ctx.SaveChanges();
        }

        /// <summary>Adds the e-mail address as a user when new, and links it to the server with the given GUID.</summary>
        public void RegisterUser(string emailAddress, string serverGuid)
        {
            var ctx = new CloudDiscoveryModel(ServiceRoot);
            var server = ctx.Servers.Where(s => s.GUID == serverGuid).FirstOrDefault();
            if (server == null)
                throw new InvalidOperationException("Server " + serverGuid + " is not registered with the discovery server.");
            var user = ctx.Users.Where(u => u.EmailAddress == emailAddress).FirstOrDefault();
            if (user == null)
            {
                user = new CloudDiscoveryServer.User { EmailAddress = emailAddress };
                ctx.AddToUsers(user);
                ctx.SaveChanges();
            }
            if (!ctx.Servers.Where(s => s.GUID == serverGuid && s.Users.Any(u => u.EmailAddress == emailAddress)).Any())
            {
                ctx.AddLink(user, "Servers", server);
                ctx.SaveChanges();
            }
        }
    }
}
