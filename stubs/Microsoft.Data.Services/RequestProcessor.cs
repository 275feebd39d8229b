// Stand-in for the WCF Data Services 5.x server (Microsoft.Data.Services), written from its callers:
// answers one OData V3 request over the service's Entity Framework context.
using System.Net;
using System.Text;

namespace System.Data.Services
{
    internal class RequestProcessor
    {
        private readonly Type ServiceType;
        private readonly object Service;
        private readonly object DataSource;
        private readonly DataServiceConfiguration Configuration;
        private readonly HttpListenerContext Context;

        internal RequestProcessor(Type serviceType, object service, object dataSource, DataServiceConfiguration configuration, HttpListenerContext context)
        {
            ServiceType = serviceType;
            Service = service;
            DataSource = dataSource;
            Configuration = configuration;
            Context = context;
        }

        internal void Process()
        {
            WriteError(Context.Response, 501, "Not implemented.");
        }

        internal static void WriteError(HttpListenerResponse response, int status, string message)
        {
            var body = Encoding.UTF8.GetBytes(new Newtonsoft.Json.Linq.JObject { ["odata.error"] = new Newtonsoft.Json.Linq.JObject { ["code"] = "", ["message"] = new Newtonsoft.Json.Linq.JObject { ["lang"] = "en-US", ["value"] = message } } }.ToString());
            response.StatusCode = status;
            response.ContentType = "application/json;odata=minimalmetadata";
            response.OutputStream.Write(body, 0, body.Length);
            response.Close();
        }
    }
}
