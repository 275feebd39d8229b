/*
 * Writes caller-tagged trace messages. Debug messages go to Debug.log through a dedicated
 * TraceSource, and errors go through the global Trace class. The static constructor sets up the
 * source once, before first use. Its switch starts Off, so Log and DrawDelimiterLine write nothing
 * until EnableDebugTracing sets the level to All. LogError and LogException do not pass through
 * that switch.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using IXTETOR;

namespace Pelviria.Pro.WPF.ViewModels.Debugging
{
    public static class Tracer
    {
        private static readonly TraceSource DebugLogTraceSource;

        static Tracer()
        {
            // The source name "Debug" is the key under which a configuration file could also
            // describe this source.
            DebugLogTraceSource = new TraceSource("Debug");
            ConfigureDebugLogTraceSource();
        }

        private static void ConfigureDebugLogTraceSource()
        {
            var publicFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
            var tracingPath = Path.Combine(publicFolder, "Pelviria Pro V5", "Tracing");
            Directory.CreateDirectory(tracingPath); // CreateDirectory is a no-op if directory already exists

            // The listener writes Debug.log in the folder that TraceLogViewerViewModel watches.
            var debugFileListener = new Pelviria.Pro.WPF.Debugging.NonLockingTraceListener(Path.Combine(tracingPath, "Debug.log"));

            // With the switch Off, TraceInformation calls are dropped until EnableDebugTracing
            // raises the level.
            DebugLogTraceSource.Switch = new SourceSwitch("DebugSwitch", "Off"); // Just a precaution
            // Clearing the listeners removes the default listener, so the file listener is the
            // only output.
            DebugLogTraceSource.Listeners.Clear();
            DebugLogTraceSource.Listeners.Add(debugFileListener);
            // AutoFlush is a process-wide setting, so it also covers the listeners of the global
            // Trace class.
            Trace.AutoFlush = true;
        }

        public static void Log(string message,
            [CallerFilePath] string sourceFilePath = "",
            [CallerMemberName] string memberName = "",
            [CallerLineNumber] int sourceLineNumber = 0)
        {
            // For example, a call from C:\src\Orders.cs in method Save with "done" writes
            // "Orders.Save: done".
            var sourceType = Path.GetFileNameWithoutExtension(sourceFilePath);
            var logMessage = $"{sourceType}.{memberName}: {message}";
            DebugLogTraceSource.TraceInformation(logMessage);
            DebugLogTraceSource.Flush();
        }

        public static void Log(string message, Action callback,
            [CallerFilePath] string sourceFilePath = "",
            [CallerMemberName] string memberName = "",
            [CallerLineNumber] int sourceLineNumber = 0)
        {
            var sourceType = Path.GetFileNameWithoutExtension(sourceFilePath);
            var logMessage = $"{sourceType}.{memberName}: {message}";
            DebugLogTraceSource.TraceInformation(logMessage);
            DebugLogTraceSource.Flush();
            // The callback runs after the message is written, even when tracing is off. A null
            // callback throws only after the message has been logged.
            callback.Invoke();
        }

        public static void DrawDelimiterLine()
        {
            DebugLogTraceSource.TraceInformation("------------------------------");
            DebugLogTraceSource.Flush();
        }

        public static void LogError(string message,
            [CallerFilePath] string sourceFilePath = "",
            [CallerMemberName] string memberName = "",
            [CallerLineNumber] int sourceLineNumber = 0)
        {
            var sourceType = Path.GetFileNameWithoutExtension(sourceFilePath);
            // This goes through the global Trace class rather than DebugLogTraceSource, so the
            // debug switch does not filter it.
            Trace.TraceError($"{sourceType}.{memberName}: {message}");
        }

        public static void LogException(Exception e,
            [CallerFilePath] string sourceFilePath = "",
            [CallerMemberName] string memberName = "",
            [CallerLineNumber] int sourceLineNumber = 0)
        {
            var sourceType = Path.GetFileNameWithoutExtension(sourceFilePath);
            Trace.TraceError($"{sourceType}.{memberName}: EXCEPTION - {Exceptions.ToString(e)}");
        }

        public static void EnableDebugTracing()
        {
            // The new level applies at once to every later call on the shared source.
            DebugLogTraceSource.Switch.Level = SourceLevels.All;
        }

        public static void DisableDebugTracing()
        {
            DebugLogTraceSource.Switch.Level = SourceLevels.Off;
        }
    }
}
