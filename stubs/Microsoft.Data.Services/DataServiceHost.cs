// Stand-in for the WCF Data Services 5.x server (Microsoft.Data.Services), written from its callers:
// DataServiceHost, the host of a DataService<T>. It keeps the WCF host's description, credentials and
// endpoints, and on Open serves the endpoint's address with HttpListener: HTTPS when the WebHttpBinding asks
// for transport security (with the certificate netsh bound to the port), Basic credentials checked by the custom
// user name validator when it asks for them.
using System.Collections.Generic;
using System.IdentityModel.Selectors;
using System.Net;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.Threading.Tasks;

namespace System.Data.Services
{
    public class DataServiceHost
    {
        private readonly Type ServiceType;
        private readonly List<ServiceEndpoint> Endpoints = new List<ServiceEndpoint>();
        private HttpListener Listener;
        // The host answers the Basic challenge itself (Serve): Mono's HttpListener, when it does, loses requests that come
        // on two connections at once.
        private bool Basic;

        private readonly Uri[] BaseAddresses;

        public DataServiceHost(Type serviceType, Uri[] baseAddresses)
        {
            ServiceType = serviceType;
            BaseAddresses = baseAddresses;
        }

        public ServiceDescription Description { get; } = new ServiceDescription();

        public ServiceCredentials Credentials { get; } = new ServiceCredentials();

        public ServiceEndpoint AddServiceEndpoint(ServiceEndpoint endpoint)
        {
            Endpoints.Add(endpoint);
            return endpoint;
        }

        /// <summary>Starts listening on every endpoint address (the base addresses when none was added).</summary>
        public void Open()
        {
            Listener = new HttpListener();
            var addresses = new List<Uri>();
            foreach (var endpoint in Endpoints)
            {
                addresses.Add(endpoint.Address.Uri);
                if (endpoint.Binding is WebHttpBinding web && web.Security.Mode == WebHttpSecurityMode.Transport
                    && web.Security.Transport.ClientCredentialType == HttpClientCredentialType.Basic)
                    Basic = true;
            }
            if (addresses.Count == 0)
                addresses.AddRange(BaseAddresses);
            foreach (var address in addresses)
            {
                // 0.0.0.0 (IPAddress.Any) means every address of this machine: HttpListener's "+".
                string host = address.Host == "0.0.0.0" ? "+" : address.Host;
                string path = address.AbsolutePath.EndsWith("/") ? address.AbsolutePath : address.AbsolutePath + "/";
                Listener.Prefixes.Add($"{address.Scheme}://{host}:{address.Port}{path}");
            }
            foreach (var address in addresses)
                if (address.Scheme == Uri.UriSchemeHttps)
                    AwaitCertificateBinding(address.Port);
            Listener.Start();
            Task.Run(() => Listen());
        }

        /// <summary>
        /// Mono's HttpListener serves HTTPS on a port with the certificate bound to it (<ApplicationData>/.mono/httplistener/
        /// PORT.cer and PORT.pvk), read once when it starts listening; the binding is made by a netsh process the server
        /// starts without waiting for it, so the listener waits for it a while, as http.sys takes a binding when it comes.
        /// </summary>
        private static void AwaitCertificateBinding(int port)
        {
            string folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono", "httplistener");
            for (int waited = 0; waited < 15000; waited += 100)
            {
                var key = new IO.FileInfo(IO.Path.Combine(folder, port + ".pvk"));
                if (IO.File.Exists(IO.Path.Combine(folder, port + ".cer")) && key.Exists && key.Length > 0)
                {
                    Threading.Thread.Sleep(500); // the key file is written after it appears: let netsh finish it
                    return;
                }
                Threading.Thread.Sleep(100);
            }
        }

        private void Listen()
        {
            while (Listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = Listener.GetContext();
                }
                catch (Exception)
                {
                    return; // closed
                }
                Task.Run(() => Serve(context));
            }
        }

        private void Serve(HttpListenerContext context)
        {
            try
            {
                if (Basic && !Authenticated(context))
                {
                    context.Response.StatusCode = 401;
                    context.Response.AddHeader("WWW-Authenticate", "Basic realm=\"\"");
                    context.Response.Close();
                    return;
                }
                var service = Activator.CreateInstance(ServiceType);
                var process = ServiceType.GetMethod("ProcessRequest", Reflection.BindingFlags.Instance | Reflection.BindingFlags.NonPublic);
                process.Invoke(service, new object[] { context, BasePath(context.Request.Url) });
            }
            catch (Exception ex)
            {
                try
                {
                    var inner = ex is Reflection.TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex;
                    RequestProcessor.WriteError(context.Response, 500, inner.Message);
                }
                catch (Exception) { }
            }
        }

        /// <summary>The path of the endpoint address the request came to, e.g. "/" or "/Service/".</summary>
        private string BasePath(Uri url)
        {
            foreach (var prefix in Listener.Prefixes)
            {
                int start = prefix.IndexOf('/', prefix.IndexOf("//", StringComparison.Ordinal) + 2);
                string path = prefix.Substring(start);
                if (url.AbsolutePath.StartsWith(path, StringComparison.OrdinalIgnoreCase))
                    return path;
            }
            return "/";
        }

        /// <summary>Basic credentials (the Authorization header) are handed to the custom validator, which throws to refuse them.</summary>
        private bool Authenticated(HttpListenerContext context)
        {
            string header = context.Request.Headers["Authorization"];
            if (header == null || !header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase))
                return false;
            string pair;
            try
            {
                pair = Text.Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()));
            }
            catch (FormatException)
            {
                return false;
            }
            int colon = pair.IndexOf(':');
            if (colon < 0)
                return false;
            string name = pair.Substring(0, colon), password = pair.Substring(colon + 1);
            UserNamePasswordValidator validator = Credentials.UserNameAuthentication.UserNamePasswordValidationMode == System.ServiceModel.Security.UserNamePasswordValidationMode.Custom
                ? Credentials.UserNameAuthentication.CustomUserNamePasswordValidator
                : null;
            if (validator == null)
                return true;
            try
            {
                validator.Validate(name, password);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
