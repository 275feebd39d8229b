/*
 * Checks two small pieces of shared infrastructure. The system environment must return a client
 * GUID that parses and is the same on a second call. The payment exceptions' ToString must write
 * out a chain of nested exceptions with each inner one numbered in order.
 */
using System;
using Pelviria.Environment;
using Xunit;
using PaymentExceptions = Pelviria.PaymentSense.Common.Exceptions;

namespace Pelviria.Tests.Base
{
    public class SystemEnvironmentTests
    {
        [Fact]
        public void ClientGuidIsCreatedOnceAndThenKept()
        {
            var environment = new SystemEnvironment(new Wmi(new Pelviria.Processes.ProcessExecutor()));
            var first = environment.GetClientGuid();

            Assert.True(Guid.TryParse(first, out _));
            Assert.Equal(first, environment.GetClientGuid());
        }
    }

    public class PaymentExceptionsTests
    {
        [Fact]
        public void ToStringNumbersEveryInnerException()
        {
            // The chain is three levels deep. The text must hold the top message, a block numbered
            // (1) for the middle exception with its type name, and a block numbered (2) that holds
            // the bottom message.
            var chained = new Exception("top", new InvalidOperationException("middle", new ArgumentException("bottom")));

            var text = PaymentExceptions.ToString(chained);

            Assert.Contains("Exception message: top", text);
            Assert.Contains("---BEGIN InnerException (1)--- ", text);
            Assert.Contains("System.InvalidOperationException", text);
            Assert.Contains("---BEGIN InnerException (2)--- ", text);
            Assert.Contains("Exception message: bottom", text);
        }
    }
}
