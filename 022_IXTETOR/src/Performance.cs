/*
 * Times named sections of work by recording lap times against shared, process-wide stopwatches. A
 * caller registers a name with CreateStopwatch, then calls AddEvent at each checkpoint to log the
 * time since the previous checkpoint and start the next lap. ListEvents formats those laps and
 * their sum as text lines. All stopwatches and events sit in two static lists, and each event is
 * linked to its stopwatch only by name.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace IXTETOR
{
    public static class Performance
    {
        /// <summary>
        /// Calling this again for an existing name resets it by clearing its events and restarting
        /// it. A new stopwatch starts running in its own constructor.
        /// </summary>
        public static void CreateStopwatch(string stopWatchName)
        {
            if (Exists(stopWatchName))
            {
                PelviriaStopwatch stopwatch = GetStopwatch(stopWatchName);
                stopwatch.Stop();
                DeleteEvents(stopWatchName);
                stopwatch.Restart();
            }
            else
                Stopwatches.Add(new PelviriaStopwatch(stopWatchName));
        }

        /// <summary>
        /// The name must already be registered. Otherwise GetStopwatch returns null and the call
        /// fails. Because of the restart, each event holds only the time since the previous event
        /// or since creation.
        /// </summary>
        public static void AddEvent(string stopWatchName, string description)
        {
            PelviriaStopwatch stopwatch = GetStopwatch(stopWatchName);
            stopwatch.Stop();
            StopWatchEvents.Add(new StopWatchEvent()
            {
                Description = description,
                StopwatchName = stopWatchName,
                ElapsedTimeMilliseconds = stopwatch.ElapsedMilliseconds,
            });
            stopwatch.Restart();
        }

        private static void DeleteEvents(string stopwatchName)
        {
            foreach (var item in StopWatchEvents.Where(se => se.StopwatchName == stopwatchName).ToList())
                StopWatchEvents.Remove(item);
        }

        public static List<string> ListEvents(string stopWatchName)
        {
            // With laps of 120 and 45 ms, the output is the header, "   A - 120mS", "   B - 45mS"
            // and "Total elapsed time: 165mS". Time after the last event is not counted.
            List<string> outputLines = new List<string> { "Timings for " + stopWatchName };
            outputLines.AddRange(
                StopWatchEvents.Where(se => se.StopwatchName == stopWatchName)
                .Select(se => "   " + se.Description + " - " + se.ElapsedTimeMilliseconds.ToString() + "mS")
                .ToList());
            outputLines.Add("Total elapsed time: " + StopWatchEvents.Where(se => se.StopwatchName == stopWatchName).Sum(s => s.ElapsedTimeMilliseconds).ToString() + "mS");
            return outputLines;
        }

        /// <summary>
        /// Stopwatches are listed in the order they were created.
        /// </summary>
        public static List<string> ListEvents()
        {
            List<string> outputLines = new List<string>();
            foreach (var stopwatch in Stopwatches)
                outputLines.AddRange(ListEvents(stopwatch.Name));
            return outputLines;
        }

        private static PelviriaStopwatch GetStopwatch(string stopwatchName)
        {
            return Stopwatches.FirstOrDefault(s => s.Name == stopwatchName);
        }

        private static bool Exists(string stopWatchName)
        {
            return Stopwatches.Any(s => s.Name == stopWatchName);
        }

        private class PelviriaStopwatch : Stopwatch
        {
            public PelviriaStopwatch(string stopwatchName)
            {
                Name = stopwatchName;
                this.Restart();
            }
            public string Name { get; set; }
        }

        private class StopWatchEvent
        {
            public string StopwatchName { get; set; }
            public string Description { get; set; }
            public double ElapsedTimeMilliseconds { get; set; }
        }

        #region private fields

        #region static
        private static List<PelviriaStopwatch> Stopwatches = new List<PelviriaStopwatch>();

        private static List<StopWatchEvent> StopWatchEvents = new List<StopWatchEvent>();
        #endregion

        #endregion
    }
}
