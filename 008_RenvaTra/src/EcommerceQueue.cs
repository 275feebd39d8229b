/*
 * Entity configuring an outbound e-commerce queue: endpoint, HTTP credentials, key, timing and
 * retry settings, plus its items and the entity names it handles.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public class EcommerceQueue
    {
        public EcommerceQueue()
        {
            EcommerceQueueItems = new HashSet<EcommerceQueueItem>();
            EcommerceEntityNames = new HashSet<EcommerceEntityName>();
        }

        public int Id { get; set; }
        public string Description { get; set; }
        public string EndpointUri { get; set; }
        public bool Enabled { get; set; }
        public int RetryDelaySeconds { get; set; }
        public int DelaySendMilliseconds { get; set; }
        public string HttpUsername { get; set; }
        public string HttpPassword { get; set; }
        public string PrivateKey { get; set; }
        /// <summary>
        /// Nullable, so a queue can exist with no subscription type.
        /// </summary>
        public int? SubscriptionTypeId { get; set; }
        /// <summary>
        /// Off: a failed item waits until it is retried by hand (its retry count reset).
        /// </summary>
        public bool AutoRetryEnabled { get; set; }

        /// <summary>
        /// Items refer back to this queue through EcommerceQueueItem.QueueId; the entity-name
        /// collection pairs with EcommerceEntityName.EcommerceQueues.
        /// </summary>
        public virtual ICollection<EcommerceQueueItem> EcommerceQueueItems { get; set; }
        public virtual ICollection<EcommerceEntityName> EcommerceEntityNames { get; set; }
    }
}
