// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// the attributes the generated client classes carry.
using System.Collections.ObjectModel;

namespace System.Data.Services.Common
{
    /// <summary>Names the key properties of a client entity type.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = true)]
    public sealed class DataServiceKeyAttribute : Attribute
    {
        public DataServiceKeyAttribute(string keyName) : this(new[] { keyName }) { }

        public DataServiceKeyAttribute(params string[] keyNames)
        {
            KeyNames = new ReadOnlyCollection<string>(keyNames);
        }

        public ReadOnlyCollection<string> KeyNames { get; }
    }

    /// <summary>Names the entity set a client entity type belongs to.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = true)]
    public sealed class EntitySetAttribute : Attribute
    {
        public EntitySetAttribute(string entitySet)
        {
            EntitySet = entitySet;
        }

        public string EntitySet { get; }
    }
}
