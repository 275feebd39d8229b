// Stand-in for Crystal Reports' shared types (CrystalDecisions.Shared.dll), written from its callers in 017:
// parameter values handed to a report's parameter fields, the logon details of a report's tables, and the
// types that 017's generated report classes name (ExportOptions for their toolbox icon, RequestContext for
// the cache key). Called members only.
using System;
using System.Collections.ObjectModel;

namespace CrystalDecisions.Shared
{
    /// <summary>A report's parameter field, as its generated report class hands it out.</summary>
    public interface IParameterField
    {
        string Name { get; }
    }

    /// <summary>One value given to a parameter field.</summary>
    public abstract class ParameterValue : ICloneable
    {
        /// <summary>A copy, so that a value object the caller reuses does not change a value already applied.</summary>
        public abstract object Clone();
    }

    /// <summary>A single (not range) parameter value.</summary>
    public class ParameterDiscreteValue : ParameterValue
    {
        public object Value { get; set; }

        public override object Clone() => new ParameterDiscreteValue { Value = Value };

        public override string ToString() => Convert.ToString(Value);
    }

    /// <summary>The current values of a parameter field.</summary>
    public class ParameterValues : Collection<ParameterValue>
    {
    }

    /// <summary>The database a report's table reads from.</summary>
    public class ConnectionInfo
    {
        public string ServerName { get; set; }
        public string DatabaseName { get; set; }
        public string UserID { get; set; }
        public string Password { get; set; }
    }

    /// <summary>The logon details of one of a report's tables.</summary>
    public class TableLogOnInfo
    {
        public ConnectionInfo ConnectionInfo { get; set; } = new ConnectionInfo();
    }

    /// <summary>Export settings of a report; 017's generated classes name it only for their toolbox icon.</summary>
    public class ExportOptions
    {
    }

    /// <summary>The request a cached report is asked for; 017's cached reports take it to build their cache key.</summary>
    public class RequestContext
    {
    }
}
