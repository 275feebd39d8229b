/*
 * Adapts start and stop callbacks to the Windows service lifecycle, logging each transition to the
 * Application event log under the service's own name.
 */
using System.Diagnostics;
using System.ServiceProcess;

namespace RenvaTra.WindowsService
{
    internal class WindowsService : ServiceBase
    {
        #region Delegates

        public delegate void StartEvent(string[] args);
        public delegate void StopEvent();

        #endregion

        private readonly StartEvent start;
        private readonly StopEvent stop;

        public WindowsService(string serviceName, StartEvent startEvent, StopEvent stopEvent)
        {
            // ServiceName must be set before InitialiseEventLogging, which uses it as the event
            // source name.
            ServiceName = serviceName;
            InitialiseEventLogging();
            start = startEvent;
            stop = stopEvent;
        }

        private void InitialiseEventLogging()
        {
            // With AutoLog off, only the entries written by OnStart and OnStop appear.
            AutoLog = false;

            ((System.ComponentModel.ISupportInitialize)(EventLog)).BeginInit();

            // The source is created in the Application log the first time it is missing.
            if (!EventLog.SourceExists(ServiceName))
            {
                EventLog.CreateEventSource(ServiceName, "Application");
            }

            ((System.ComponentModel.ISupportInitialize)(EventLog)).EndInit();
            EventLog.Source = ServiceName;
            EventLog.Log = "Application";
        }

        protected override void OnStart(string[] args)
        {
            EventLog.WriteEntry("RenvaTra Service Starting....", EventLogEntryType.Information);
            // The entry is written before the callback runs, so it appears even if the callback
            // throws.
            start(args);
        }

        protected override void OnStop()
        {
            EventLog.WriteEntry("RenvaTra Service Stopping....", EventLogEntryType.Information);
            stop();
        }
    }
}
