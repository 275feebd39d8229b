// Stand-in for the WCF Data Services 5.x client (Microsoft.Data.Services.Client), written from its callers:
// DataServiceCollection<T> and TrackingMode, as the generated classes of 008's cloud discovery proxy use them
// (an untracked collection of related entities).
using System.Collections.ObjectModel;

namespace System.Data.Services.Client
{
    /// <summary>How a DataServiceCollection follows changes of its items.</summary>
    public enum TrackingMode
    {
        None = 0,
        AutoChangeTracking = 1
    }

    /// <summary>A collection of entities; with TrackingMode.None it is a plain observable collection.</summary>
    public class DataServiceCollection<T> : ObservableCollection<T>
    {
        public DataServiceCollection(DataServiceContext context, TrackingMode trackingMode)
        {
        }
    }
}
