using System.Diagnostics;

namespace RenvaTra
{
    /// <summary>
    /// Helper class for timing things
    /// </summary>
    public class Benchmark : Stopwatch
    {
        public void LogEvent(string description,bool resetAfterLogging = false)
        {
        }
    }
}
