/*
 * Entity for one queued e-commerce message: its queue, entity, value, action, status string, retry
 * count and the time it was added.
 */
using System;

namespace RenvaTra
{
    public class EcommerceQueueItem
    {
        public int Id { get; set; }
        public int QueueId { get; set; }
        public DateTime DateAdded { get; set; }
        public string Entity { get; set; }
        public string Value { get; set; }
        public string Status { get; set; }
        public int RetryCount { get; set; }
        public string Action { get; set; }

        public virtual EcommerceQueue EcommerceQueue { get; set; }
    }
}
