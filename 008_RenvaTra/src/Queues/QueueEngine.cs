/*
 * Turns saved entity changes into queue items and posts them to each e-commerce queue's web
 * endpoint. AddEntityToQueues writes one Pending item per matching queue. Every ten seconds the
 * timer runs ProcessQueues, which posts each due item as JSON. The item is deleted on success;
 * otherwise it is marked Failed and its RetryCount rises. The Sending flag stops overlapping timer
 * ticks from running together.
 */
using System;
using System.Data.Entity;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading;
using Newtonsoft.Json;

namespace RenvaTra.Queues
{
    /// <summary>
    /// E-commerce queues: every saved entity change whose entity name a queue subscribes to becomes an
    /// EcommerceQueueItem of that queue; a timer sends the pending items to the queue's endpoint.
    /// </summary>
    public class QueueEngine
    {
        private const string StatusPending = "Pending";
        private const string StatusFailed = "Failed";

        /// <summary>One changed entity: the entity set name, its key and what happened to it.</summary>
        public class QueueNotificationData
        {
            public string EntityName { get; set; }
            public string KeyValue { get; set; }
            public EntityState State { get; set; }
        }

        private readonly Timer SendTimer;
        /// <summary>
        /// Set to 1 while ProcessQueues runs and 0 otherwise, always through Interlocked.
        /// </summary>
        private int Sending;

        public QueueEngine()
        {
            SendTimer = new Timer(o => ProcessQueues(), null, TimeSpan.FromSeconds(10), TimeSpan.FromSeconds(10));
        }

        /// <summary>Adds the change to every enabled queue that subscribes to its entity name.</summary>
        public void AddEntityToQueues(QueueNotificationData data)
        {
            try
            {
                using (var db = new PelviriaEntities())
                {
                    // Disabled queues get no items, so changes made while a queue is off are never
                    // sent to it.
                    var queues = db.EcommerceQueues.Where(q => q.Enabled && q.EcommerceEntityNames.Any(n => n.EntityName == data.EntityName)).ToList();
                    foreach (var queue in queues)
                    {
                        // Action holds the EntityState name as text, such as Added, Modified or
                        // Deleted.
                        db.EcommerceQueueItems.Add(new EcommerceQueueItem
                        {
                            QueueId = queue.Id,
                            DateAdded = DateTime.Now,
                            Entity = data.EntityName,
                            Value = data.KeyValue,
                            Status = StatusPending,
                            RetryCount = 0,
                            Action = data.State.ToString()
                        });
                    }
                    if (queues.Count > 0)
                        db.SaveChanges();
                }
            }
            catch (Exception ex)
            {
                // The error is logged and swallowed, so the caller is not failed, but the change
                // is not queued.
                Log.WriteLine("QueueEngine.AddEntityToQueues() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
            }
        }

        /// <summary>Sends the items that are due, oldest first; a sent item is removed, a failed one waits RetryDelaySeconds per try made, or, without auto retry, until retried by hand.</summary>
        private void ProcessQueues()
        {
            // Exchange sets 1 and returns the old value. A 1 means a run is still in progress, so
            // this tick does nothing.
            if (Interlocked.Exchange(ref Sending, 1) == 1)
                return;
            try
            {
                using (var db = new PelviriaEntities())
                {
                    foreach (var queue in db.EcommerceQueues.Where(q => q.Enabled).ToList())
                    {
                        var items = queue.EcommerceQueueItems.OrderBy(i => i.DateAdded).ThenBy(i => i.Id).ToList();
                        // An item is due if it never failed, or if auto retry is on and DateAdded
                        // plus RetryDelaySeconds times RetryCount has passed. With a delay of 60
                        // and two failures, it is due 120 seconds after it was added. The wait
                        // counts from DateAdded, not from the last try.
                        foreach (var item in items.Where(i => (i.RetryCount == 0 || queue.AutoRetryEnabled) && i.DateAdded.AddSeconds((double)queue.RetryDelaySeconds * i.RetryCount) <= DateTime.Now))
                        {
                            if (queue.DelaySendMilliseconds > 0)
                                Thread.Sleep(queue.DelaySendMilliseconds);
                            // With auto retry off, a failed item stays in the table and is skipped
                            // above, since its RetryCount is no longer 0.
                            if (Send(queue, item))
                                db.EcommerceQueueItems.Remove(item);
                            else
                            {
                                item.RetryCount++;
                                item.Status = StatusFailed;
                            }
                            // Saving after each item keeps finished sends recorded if a later one
                            // throws.
                            db.SaveChanges();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.WriteLine("QueueEngine.ProcessQueues() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
            }
            finally
            {
                // Cleared in finally so an exception cannot leave the engine never sending again.
                Interlocked.Exchange(ref Sending, 0);
            }
        }

        private static bool Send(EcommerceQueue queue, EcommerceQueueItem item)
        {
            try
            {
                using (var client = new HttpClient())
                {
                    // Basic authentication is added only when a username is set. The header is
                    // Base64 of username, colon and password in UTF-8.
                    if (!string.IsNullOrEmpty(queue.HttpUsername))
                        client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic",
                            Convert.ToBase64String(Encoding.UTF8.GetBytes(queue.HttpUsername + ":" + queue.HttpPassword)));
                    var body = JsonConvert.SerializeObject(new IXTETOR.ECommerce.Queues.QueueItem { EntityName = item.Entity, KeyValue = item.Value, Action = item.Action, PrivateKey = queue.PrivateKey, NotificationId = item.Id.ToString() });
                    // Result blocks the timer thread until the post completes or HttpClient's
                    // default 100-second timeout ends it.
                    var response = client.PostAsync(queue.EndpointUri, new StringContent(body, Encoding.UTF8, "application/json")).Result;
                    // Any 2xx status counts as sent. Other statuses, and exceptions caught below,
                    // return false.
                    return response.IsSuccessStatusCode;
                }
            }
            catch (Exception ex)
            {
                Log.WriteLine($"QueueEngine.Send() to {queue.EndpointUri} - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
                return false;
            }
        }
    }
}
