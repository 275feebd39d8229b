/*
 * Runs a real process through ProcessExecutor and checks the subscription expiry rule. The
 * executor test subscribes collectors to the ProcessStdOut and ProcessEvent messages and waits on
 * ExecuteAsync running /bin/echo. It expects the echoed text on the first message and a completion
 * notice on the second, so it needs a system that has that program.
 */
using System;
using System.Text;
using Pelviria.MessageBus;
using Pelviria.Processes;
using Pelviria.Shared.Licensing;
using Xunit;

namespace Pelviria.Tests.Base
{
    public class ProcessExecutorTests
    {
        class OutputCollector : IMessageBusSubscriber
        {
            public readonly StringBuilder Text = new StringBuilder();
            public void Update(string message, object parm) => Text.Append(parm);
        }

        [Fact]
        public void ExecuteAsyncPostsTheCommandsOutputOnTheBus()
        {
            var bus = new MessageBus.MessageBus();
            var stdout = new OutputCollector();
            var events = new OutputCollector();
            bus.Subscribe("ProcessStdOut", stdout);
            bus.Subscribe("ProcessEvent", events);

            // Wait blocks until the run finishes, so both collectors are complete before the
            // asserts read them.
            new ProcessExecutor(bus).ExecuteAsync("/bin/echo", "hello bus").Wait();

            Assert.Contains("hello bus", stdout.Text.ToString());
            Assert.Contains("Process complete", events.Text.ToString());
        }
    }

    public class SubscriptionExpiryCheckerTests
    {
        [Fact]
        public void ExpiryHasATwoDayGraceAndAnUnsetDateIsExpired()
        {
            var checker = new SubscriptionExpiryChecker();
            var now = new DateTime(2024, 6, 3, 12, 0, 0);

            // A date exactly two days back still counts as current, but one minute earlier counts
            // as expired. DateTime.MinValue counts as unset, and so as expired.
            Assert.False(checker.IsExpired(now.AddDays(-2), now));
            Assert.True(checker.IsExpired(now.AddDays(-2).AddMinutes(-1), now));
            Assert.True(checker.IsExpired(DateTime.MinValue, now));
            Assert.True(checker.IsCurrent(now.AddDays(-1), now));
        }
    }
}
