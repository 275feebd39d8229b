namespace RenvaTra.CloudDiscoveryServer
{   
    public class CloudDiscoveryModel : global::System.Data.Services.Client.DataServiceContext
    {
        /// <summary>
        /// Initialize a new CloudDiscoveryModel object.
        /// </summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public CloudDiscoveryModel(global::System.Uri serviceRoot) : 
                base(serviceRoot)
        {
            // Both mappers must be set before any query runs. Without them, the server's
            // Pelviria.CloudDiscoveryServer type names would not match these client classes.
            this.ResolveName = new global::System.Func<global::System.Type, string>(this.ResolveNameFromType);
            this.ResolveType = new global::System.Func<string, global::System.Type>(this.ResolveTypeFromName);
        }
        /// <summary>
        /// Since the namespace configured for this service reference
        /// in Visual Studio is different from the one indicated in the
        /// server schema, use type-mappers to map between the two.
        /// </summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        protected global::System.Type ResolveTypeFromName(string typeName)
        {
            // Swaps the namespace prefix. For example, Pelviria.CloudDiscoveryServer.Server
            // resolves to RenvaTra.CloudDiscoveryServer.Server.
            global::System.Type resolvedType = this.DefaultResolveType(typeName, "Pelviria.CloudDiscoveryServer", "RenvaTra.CloudDiscoveryServer");
            if ((resolvedType != null))
            {
                return resolvedType;
            }
            // Null leaves the name unresolved, so the client has no type to build for it.
            return null;
        }
        /// <summary>
        /// Since the namespace configured for this service reference
        /// in Visual Studio is different from the one indicated in the
        /// server schema, use type-mappers to map between the two.
        /// </summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        protected string ResolveNameFromType(global::System.Type clientType)
        {
            // This is an exact ordinal match. A type in a nested namespace such as
            // RenvaTra.CloudDiscoveryServer.Sub does not match and falls through to null.
            if (clientType.Namespace.Equals("RenvaTra.CloudDiscoveryServer", global::System.StringComparison.Ordinal))
            {
                return ("Pelviria.CloudDiscoveryServer." + clientType.Name);
            }
            return null;
        }
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public global::System.Data.Services.Client.DataServiceQuery<Server> Servers
        {
            get
            {
                // The query object is built on first use and then reused by later reads.
                if ((this._Servers == null))
                {
                    this._Servers = base.CreateQuery<Server>("Servers");
                }
                return this._Servers;
            }
        }
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private global::System.Data.Services.Client.DataServiceQuery<Server> _Servers;
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public global::System.Data.Services.Client.DataServiceQuery<User> Users
        {
            get
            {
                if ((this._Users == null))
                {
                    this._Users = base.CreateQuery<User>("Users");
                }
                return this._Users;
            }
        }
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private global::System.Data.Services.Client.DataServiceQuery<User> _Users;
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public void AddToServers(Server server)
        {
            // The server is only tracked by this context until changes are saved.
            base.AddObject("Servers", server);
        }
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public void AddToUsers(User user)
        {
            base.AddObject("Users", user);
        }
    }
}
