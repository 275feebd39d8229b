using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;

namespace IXTETOR
{
    using System.Diagnostics;

    /// <summary>
    /// Abstraction over <see cref="TraceSource"/> (flyweight pattern).
    /// Allows for different channels ("groups") to receive different
    /// event level. Can be useful for example during debuging to set a cannel
    /// to receive Verbose events that would otherwise be structured into 
    /// Information or Error events.
    /// </summary>
    public static class Tracing
    {
        #region public methods 

        /// <summary>
        /// Create a new trace source
        /// </summary>
        /// <param name="TraceName"></param>
        /// <returns></returns>
        public static TraceSource Create(string TraceName)
        {
            TraceSource Source;

            // Returning the existing source keeps one TraceSource per name, so repeated Create
            // calls share settings and listeners.
            if (Exists(TraceName))
                Source = Get(TraceName);
            else
            {
                Source = new TraceSource(TraceName);
                // Kept for the life of the process unless removed; nothing else holds the source.
                Traces.Add(Source);
            }
            return Source;
        }

        public static void Remove(string TraceName)
        {
            if (Exists(TraceName))
            {
                TraceSource Source = Get(TraceName);
                // Only unlinks the source; it is not flushed or closed, so a later Create with the
                // same name builds a fresh one.
                Traces.Remove(Source);
            }

        }

        /// <summary>
        /// Get a trace source by its name.
        /// </summary>
        /// <param name="TraceName"></param>
        /// <returns></returns>
        public static TraceSource Get(string TraceName) 
        {
            // Returns null when the name is unknown; names compare case-sensitively.
            return Traces?.FirstOrDefault(s => s.Name == TraceName);
        }

        /// <summary>
        /// Return true if a trace exists already
        /// </summary>
        /// <param name="TraceName"></param>
        /// <returns></returns>
        public static bool Exists(string TraceName)
        {
            // Compared with true so a null list counts as no match.
            return Traces?.Any(x => x.Name == TraceName) == true;
        }

        /// <summary>
        /// Any name may be used; a channel with no listeners configured is created on first use and
        /// writes nothing beyond the default listener.
        /// </summary>
        public static void TraceEvent(string TraceName, string TraceText, TraceEventType Type = TraceEventType.Information)
        {
            if (!Exists(TraceName))
                Create(TraceName);

            // Never null here, because the channel is created just above when missing.
            Get(TraceName).TraceEvent(Type, 0, TraceText);
        }

        /// <summary>
        /// An overload to allow easy calling of the default pelviria trace function.
        /// </summary>
        /// <param name="TraceText"></param>
        public static void TraceEvent(string TraceText)
        {
            TraceEvent(Tracing.PelviriaTraceDefault, TraceText, TraceEventType.Information);
        }

        /// <summary>
        /// This is the default Pelviria trace that can be used without prior creation.
        /// </summary>
        public static string PelviriaTraceDefault = "Pelviria.Trace";

        #endregion

        #region private fields

        #region static
        /// <summary>
        /// Plain List with no locking, so concurrent first use from several threads can add
        /// duplicates.
        /// </summary>
        private static List<TraceSource> Traces = new List<TraceSource>();
        #endregion

        #endregion
    }
}
