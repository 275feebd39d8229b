/*
 * Runs an action on a view model after a delay, superseding any call still waiting.
 */
using System;
using System.Threading;

namespace Pelviria.Pro.WPF.Classes.Execution
{
    public interface IDelayedExecutor
    {
        void Execute<T>(Action<T, CancellationToken> action, T viewModel, CancellationToken cancellationToken);
    }
}
