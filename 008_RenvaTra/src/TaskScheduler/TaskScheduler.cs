/*
 * Runs a background polling loop that loads due tasks and executes them until the scheduler is
 * disposed. The constructor starts Scheduler on a long-running task. Each cycle calls ProcessTasks
 * only when the scheduler is enabled in config and the installation is authorised locally, then
 * waits for the configured interval. ProcessTasks keeps fetching and running batches until none
 * are due or cancellation is requested. Dispose cancels the token and waits for the loop to end.
 */
using IXTETOR;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace RenvaTra.TaskScheduler
{
    class TaskScheduler : IDisposable 
    {
        private readonly Task SchedulerTask;
        private readonly System.Threading.CancellationTokenSource TokenSource;
        /// <summary>
        /// The base unit for waits, multiplied by the configured interval: an interval of 3 gives
        /// 30 seconds.
        /// </summary>
        private readonly int SCHEDULER_POLL_TIME_MS = 10000;

        public int Tolerance { get; set; }


        public TaskScheduler()
        {
            TokenSource = new System.Threading.CancellationTokenSource();
            // Work starts as soon as the object is built. LongRunning gives the loop its own
            // thread instead of holding a pool thread.
            SchedulerTask = Task.Factory.StartNew(()=> Scheduler(TokenSource.Token), System.Threading.Tasks.TaskCreationOptions.LongRunning);
        }

        void Scheduler(System.Threading.CancellationToken cancellationToken)
        {
            while (true)
            {
                if (IXTETOR.Config.SysSrvTaskSchedulerEnabled && Configuration.AuthorisedLocal)
                {
                    ProcessTasks(cancellationToken);
                }

                try
                {
                    int delay = IXTETOR.Config.SysSrvTaskSchedulerInterval;

                    // An interval of zero or less counts as 1. Cancelling during the wait makes
                    // Wait throw, and the catch leaves the loop; this is how Dispose stops it.
                    Task.Delay(SCHEDULER_POLL_TIME_MS * (delay <= 0 ? 1 : delay), cancellationToken).Wait();
                }
                catch (Exception)
                {
                    break;
                }
            }
        }

        private List<PelviriaTask> GetActiveTasks()
        {
            int tolerance = IXTETOR.Config.SysSrvTaskSchedulerTolerance;

            List<PelviriaTask> activeTasks = new List<PelviriaTask>();

            // One tracking context per batch is handed to every task, so all their changes are
            // saved through it.
            IXTETOR.db.PelviriaEntities ctx = IXTETOR.RenvaTraConnector.ContextWithTracking();

            IXTETOR.Tasks.Due(ctx).ForEach((t) =>
            {
                activeTasks.Add(new PelviriaTask(t, tolerance, ctx));
            });

            return activeTasks;
        }

        private void ProcessTasks(System.Threading.CancellationToken cancellationToken)
        {
            try
            {
                do {
                    var activeTasks = GetActiveTasks();

                    // When nothing is due, control returns to the outer loop, which then waits its
                    // own interval.
                    if (activeTasks.Count() == 0)
                        return;

                    Log.WriteLine($"Task Scheduler - Processing {activeTasks.Count()} tasks...");

                    activeTasks.ForEach((t) => { t.Execute(); });

                    // Waits between batches but wakes at once on cancellation. Math.Max gives the
                    // same floor of 1 as the outer loop.
                    cancellationToken.WaitHandle.WaitOne(SCHEDULER_POLL_TIME_MS * Math.Max(1, IXTETOR.Config.SysSrvTaskSchedulerInterval));
                }
                while(!cancellationToken.IsCancellationRequested);
               
            }
            catch (Exception ex)
            {
                // Any failure ends this pass and is logged. The outer loop keeps running.
                Log.WriteLine("PelviriaService.Scheduler.IntervalCheck() - " + ex.Message);
            }
        }


        #region IDisposable Support

        /// <summary>
        /// Cancels the loop and blocks until it exits. Exceptions from the wait are swallowed.
        /// </summary>
        public void Dispose()
        {
            try
            {
                if (SchedulerTask != null)
                {
                    TokenSource.Cancel();
                    SchedulerTask.Wait();
                }
                TokenSource?.Dispose();
            }
            catch (Exception)
            {
                // Don't worry, we've cancelled so any exception coming this way can be ignored
            }
        }

        #endregion IDisposable Support
    }
}
