/*
 * Tests the message bus's subscription rules with two helper subscribers. Recorder keeps each
 * posted parameter, or throws when asked to. Leaver unsubscribes itself from inside its own
 * Update. The tests require that a subscriber added twice to one message is called once per post.
 * Posts reach only that message's subscribers. A subscriber that throws is removed from every
 * message it joined. Unsubscribing during a post must not stop the remaining subscribers from
 * receiving that post.
 */
using System.Collections.Generic;
using Pelviria.MessageBus;
using Xunit;

namespace Pelviria.Tests.Base
{
    public class MessageBusTests
    {
        class Recorder : IMessageBusSubscriber
        {
            public readonly List<object> Received = new List<object>();
            public bool Throw;
            public void Update(string message, object parm)
            {
                if (Throw) throw new System.InvalidOperationException();
                Received.Add(parm);
            }
        }

        class Leaver : IMessageBusSubscriber
        {
            private readonly IMessageBus Bus;
            public Leaver(IMessageBus bus) { Bus = bus; }
            /// <summary>
            /// This removes the subscriber from the bus while the bus is still delivering this same
            /// message, which is the case the third test sets up.
            /// </summary>
            public void Update(string message, object parm) => Bus.Unsubscribe(message, this);
        }

        [Fact]
        public void PostedMessageReachesItsSubscriberOnce()
        {
            var bus = new MessageBus.MessageBus();
            var sub = new Recorder();
            bus.Subscribe("ProcessStdOut", sub);
            bus.Subscribe("ProcessStdOut", sub);
            bus.PostNotification("ProcessStdOut", "line");
            bus.PostNotification("Other", "ignored");
            Assert.Equal(new object[] { "line" }, sub.Received);
        }

        [Fact]
        public void ThrowingSubscriberIsDroppedFromEveryMessage()
        {
            var bus = new MessageBus.MessageBus();
            var bad = new Recorder { Throw = true };
            bus.Subscribe("A", bad);
            bus.Subscribe("B", bad);
            // Only A is posted, yet the throwing subscriber must also be gone from B afterwards.
            bus.PostNotification("A", null);
            Assert.Equal(0, bus.SubscriberCount("A"));
            Assert.Equal(0, bus.SubscriberCount("B"));
        }

        [Fact]
        public void SubscriberLeavingDuringAPostLetsTheOthersReceiveIt()
        {
            var bus = new MessageBus.MessageBus();
            var leaving = new Leaver(bus);
            var staying = new Recorder();
            bus.Subscribe("Closed", leaving);
            bus.Subscribe("Closed", staying);
            bus.PostNotification("Closed", "form");
            Assert.Equal(new object[] { "form" }, staying.Received);
            // After the post, only Recorder is left, because Leaver took itself off.
            Assert.Equal(1, bus.SubscriberCount("Closed"));
        }
    }
}
