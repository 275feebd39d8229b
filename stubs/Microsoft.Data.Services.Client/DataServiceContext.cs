// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// DataServiceContext, the client of an OData V3 service over HTTP(S) with JSON. It runs queries and service
// operations as GET requests and tracks entities to send their changes (POST, MERGE, DELETE, $links).
using System.Collections.Generic;
using System.Linq;
using System.Net;

namespace System.Data.Services.Client
{
    public class DataServiceContext
    {
        public DataServiceContext(Uri serviceRoot) : this(serviceRoot, DataServiceProtocolVersion.V3) { }

        public DataServiceContext(Uri serviceRoot, DataServiceProtocolVersion maxProtocolVersion)
        {
            if (serviceRoot == null) throw new ArgumentNullException(nameof(serviceRoot));
            if (!serviceRoot.IsAbsoluteUri) throw new ArgumentException("The service root must be an absolute URI.", nameof(serviceRoot));
            var root = serviceRoot.AbsoluteUri;
            BaseUri = new Uri(root.EndsWith("/") ? root : root + "/");
            MaxProtocolVersion = maxProtocolVersion;
            Format = new DataServiceClientFormat();
        }

        public Uri BaseUri { get; }
        public DataServiceProtocolVersion MaxProtocolVersion { get; }
        public DataServiceClientFormat Format { get; }
        public ICredentials Credentials { get; set; }

        /// <summary>Request timeout in seconds; 0 keeps the default.</summary>
        public int Timeout { get; set; }

        public MergeOption MergeOption { get; set; } = MergeOption.AppendOnly;

        /// <summary>When set, a 404 answer to a query gives an empty result instead of an exception.</summary>
        public bool IgnoreResourceNotFoundException { get; set; }

        /// <summary>Maps a client type to the server's type name.</summary>
        public Func<Type, string> ResolveName { get; set; }

        /// <summary>Maps a server type name to a client type.</summary>
        public Func<string, Type> ResolveType { get; set; }

        /// <summary>Swaps the server namespace for the client one and finds the type among the loaded assemblies.</summary>
        protected internal Type DefaultResolveType(string typeName, string fullNamespace, string languageNamespace)
        {
            throw new NotImplementedException();
        }

        public DataServiceQuery<T> CreateQuery<T>(string entitySetName)
        {
            throw new NotImplementedException();
        }

        /// <summary>Runs a GET on a URI relative to BaseUri (or absolute) and reads the answer as T items.</summary>
        public IEnumerable<TElement> Execute<TElement>(Uri requestUri)
        {
            throw new NotImplementedException();
        }

        public void AddObject(string entitySetName, object entity) => throw new NotImplementedException();
        public void AttachTo(string entitySetName, object entity) => throw new NotImplementedException();
        public void UpdateObject(object entity) => throw new NotImplementedException();
        public void DeleteObject(object entity) => throw new NotImplementedException();
        public bool Detach(object entity) => throw new NotImplementedException();
        public void AddLink(object source, string sourceProperty, object target) => throw new NotImplementedException();
        public void DeleteLink(object source, string sourceProperty, object target) => throw new NotImplementedException();

        /// <summary>Sends the tracked changes one request each, in the order they were made; stops at the first failure.</summary>
        public void SaveChanges() => throw new NotImplementedException();
    }
}
