/*
 * Debounces an action: each call waits a fixed delay on a worker task and runs the action only if
 * no newer call arrived meanwhile. A newer call cancels the pending wait and blocks until the old
 * task has cleared the in-progress flag. If the old action is already running, that wait lasts
 * until the action finishes, because the internal token is not passed to the action. The
 * in-progress flag and the current token source are shared between the calling thread and the
 * worker task.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Threading.Tasks;

namespace Pelviria.Pro.WPF.Classes.Execution
{
    public class DelayedExecutor : IDelayedExecutor
    {
        /// <summary>
        /// Quiet time in milliseconds that must pass before the action runs.
        /// </summary>
        private int _bounceDelayMs = 300;
        private bool ExecutionInProgress { get; set; }
        private CancellationTokenSource CancelDelayedTaskCancellationTokenSource { get; set; }

        public void Execute<T>(Action<T, CancellationToken> action, T viewModel, CancellationToken cancellationToken)
        {
            if (ExecutionInProgress)
            {
                CancelDelayedTaskCancellationTokenSource.Cancel();

                // Polls every 10 ms on the calling thread until the earlier task has cleared the
                // flag.
                while (ExecutionInProgress)
                {
                    Thread.Sleep(10);
                }
            }

            ExecutionInProgress = true;

            // Each call gets its own source, so cancelling it affects only this call's delay.
            CancelDelayedTaskCancellationTokenSource = new CancellationTokenSource();

            Task.Run(() => DelayedExecute(action, cancellationToken, viewModel, CancelDelayedTaskCancellationTokenSource.Token));
        }

        private void DelayedExecute<T>(Action<T, CancellationToken> action, CancellationToken cancellationToken, T viewModel, CancellationToken cancelDelayedTaskCancellationToken)
        {
            var sw = new Stopwatch();

            sw.Start();

            // Waits in 10 ms steps until 300 ms have passed or a newer call cancels, so
            // cancellation is noticed within about 10 ms.
            while (!cancelDelayedTaskCancellationToken.IsCancellationRequested)
            {
                if (sw.ElapsedMilliseconds >= _bounceDelayMs)
                    break;

                Thread.Sleep(10);
            }

            // A cancelled wait ends without running the action, which lets the newer call
            // continue.
            if (cancelDelayedTaskCancellationToken.IsCancellationRequested)
            {
                ExecutionInProgress = false;
                return;
            }

            try
            {
                // The action gets the caller's token, not the debounce token, so only the caller
                // can stop it once it runs.
                action.Invoke(viewModel, cancellationToken);
            }
            finally
            {
                // Clearing the flag in finally keeps later calls from waiting forever when the
                // action throws.
                ExecutionInProgress = false;
            }
        }
    }
}
