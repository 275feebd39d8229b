// Stand-in for the WCF Data Services 5.x server (Microsoft.Data.Services), written from its callers:
// the service base class DataService<T>, its configuration and the request handler contract its host serves.
using System.Collections.Generic;
using System.IO;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Web;

namespace System.Data.Services
{
    /// <summary>The contract a data service endpoint serves: every request, whatever its URI and method.</summary>
    [ServiceContract]
    public interface IRequestHandler
    {
        [OperationContract]
        [WebInvoke(UriTemplate = "*", Method = "*")]
        Message ProcessRequestForMessage(Stream messageBody);
    }

    [Flags]
    public enum EntitySetRights
    {
        None = 0,
        ReadSingle = 1,
        ReadMultiple = 2,
        WriteAppend = 4,
        WriteReplace = 8,
        WriteDelete = 16,
        WriteMerge = 32,
        AllRead = ReadSingle | ReadMultiple,
        AllWrite = WriteAppend | WriteReplace | WriteDelete | WriteMerge,
        All = AllRead | AllWrite
    }

    [Flags]
    public enum ServiceOperationRights
    {
        None = 0,
        ReadSingle = 1,
        ReadMultiple = 2,
        AllRead = ReadSingle | ReadMultiple,
        All = AllRead,
        OverrideEntitySetRights = 4
    }

    /// <summary>Access rules by entity set and service operation name; "*" stands for every name.</summary>
    public class DataServiceConfiguration
    {
        internal readonly Dictionary<string, EntitySetRights> EntitySetRules = new Dictionary<string, EntitySetRights>();
        internal readonly Dictionary<string, ServiceOperationRights> OperationRules = new Dictionary<string, ServiceOperationRights>();

        public void SetEntitySetAccessRule(string name, EntitySetRights rights) => EntitySetRules[name] = rights;

        public void SetServiceOperationAccessRule(string name, ServiceOperationRights rights) => OperationRules[name] = rights;

        /// <summary>Error replies carry the exception's type and message and those of its inner exceptions ("innererror").</summary>
        public bool UseVerboseErrors { get; set; }

        internal EntitySetRights RightsOf(string entitySet) =>
            EntitySetRules.TryGetValue(entitySet, out var r) ? r : EntitySetRules.TryGetValue("*", out r) ? r : EntitySetRights.None;

        internal ServiceOperationRights RightsOfOperation(string operation) =>
            OperationRules.TryGetValue(operation, out var r) ? r : OperationRules.TryGetValue("*", out r) ? r : ServiceOperationRights.None;
    }

    /// <summary>An error the service answers with its HTTP status code.</summary>
    internal class DataServiceException : InvalidOperationException
    {
        public DataServiceException(int statusCode, string message) : base(message)
        {
            StatusCode = statusCode;
        }

        public int StatusCode { get; }
    }

    /// <summary>The request a data service is about to answer (OnStartProcessingRequest).</summary>
    public class ProcessRequestArgs
    {
        internal ProcessRequestArgs() { }
    }

    /// <summary>
    /// A data service over the data source T (an Entity Framework context). The service type may declare
    /// "public static void InitializeService(DataServiceConfiguration config)" and service operations marked
    /// [WebGet] or [WebInvoke]; the host calls them by name.
    /// </summary>
    public class DataService<T> : IRequestHandler where T : class
    {
        protected T CurrentDataSource { get; private set; }

        protected virtual T CreateDataSource() => (T)Activator.CreateInstance(typeof(T));

        /// <summary>Called before each request is answered; an exception it throws is the request's error reply.</summary>
        protected virtual void OnStartProcessingRequest(ProcessRequestArgs args) { }

        Message IRequestHandler.ProcessRequestForMessage(Stream messageBody) =>
            throw new NotSupportedException("This data service is served by DataServiceHost over HttpListener.");

        /// <summary>Answers one request of the host.</summary>
        internal void ProcessRequest(Net.HttpListenerContext request, string basePath)
        {
            CurrentDataSource = CreateDataSource();
            try
            {
                new RequestProcessor(this, CurrentDataSource, ConfigurationFor(GetType()), request, basePath).Process(() => OnStartProcessingRequest(new ProcessRequestArgs()));
            }
            finally
            {
                (CurrentDataSource as IDisposable)?.Dispose();
            }
        }

        private static readonly Dictionary<Type, DataServiceConfiguration> Configurations = new Dictionary<Type, DataServiceConfiguration>();

        private static DataServiceConfiguration ConfigurationFor(Type serviceType)
        {
            lock (Configurations)
            {
                if (!Configurations.TryGetValue(serviceType, out var config))
                {
                    config = new DataServiceConfiguration();
                    var init = serviceType.GetMethod("InitializeService", Reflection.BindingFlags.Public | Reflection.BindingFlags.Static);
                    init?.Invoke(null, new object[] { config });
                    Configurations[serviceType] = config;
                }
                return config;
            }
        }
    }
}
