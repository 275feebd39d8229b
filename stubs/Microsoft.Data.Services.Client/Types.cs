// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// enumerations, the JSON format switch and the exceptions the client raises.

namespace System.Data.Services.Client
{
    public enum DataServiceProtocolVersion
    {
        V1,
        V2,
        V3,
    }

    public enum MergeOption
    {
        AppendOnly,
        OverwriteChanges,
        PreserveChanges,
        NoTracking,
    }

    /// <summary>
    /// The wire format of a context. This client speaks JSON only (V3 light JSON out; light or verbose JSON in),
    /// so UseJson changes nothing. LoadServiceModel may hand over a service model; the client reads keys, entity
    /// sets and navigation properties from the client classes' DataServiceKey/EntitySet attributes instead, so
    /// any object (or null) will do.
    /// </summary>
    public sealed class DataServiceClientFormat
    {
        public Func<object> LoadServiceModel { get; set; }

        public void UseJson()
        {
        }
    }

    /// <summary>Returned for an entity that a context tracks.</summary>
    public sealed class EntityDescriptor
    {
        internal EntityDescriptor()
        {
        }
    }

    /// <summary>An error answer (HTTP status >= 400) of the data service; Message is the answer's body.</summary>
    public sealed class DataServiceClientException : InvalidOperationException
    {
        public DataServiceClientException(string message, int statusCode) : base(message)
        {
            StatusCode = statusCode;
        }

        public DataServiceClientException(string message, Exception innerException, int statusCode) : base(message, innerException)
        {
            StatusCode = statusCode;
        }

        public int StatusCode { get; }
    }

    /// <summary>A query or service operation failed.</summary>
    public sealed class DataServiceQueryException : InvalidOperationException
    {
        public DataServiceQueryException(string message, Exception innerException) : base(message, innerException) { }
    }

    /// <summary>SaveChanges failed.</summary>
    public sealed class DataServiceRequestException : InvalidOperationException
    {
        public DataServiceRequestException(string message, Exception innerException) : base(message, innerException) { }
    }
}
