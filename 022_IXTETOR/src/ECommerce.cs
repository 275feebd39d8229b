/*
 * Static calls over a Pelviria data-service context that list, look up, add, update and delete
 * e-commerce queues, their queue items and the entity names linked to them. Other calls invoke
 * named server operations by relative URI to republish products, signal a queue change or delete a
 * queue. Every data method takes an optional context and, when none is passed, gets a new tracking
 * context from RenvaTraConnector. Passing one context through a series of calls therefore keeps
 * the same tracked entities, and each method that changes tracked entities ends with its own
 * SaveChanges. Any exception is replaced by the one Exceptions.TranslatedException returns.
 */
using IXTETOR.db;
using System;
using System.Net.Http;
using System.Collections.Generic;
using System.Linq;
using System.Data.Services.Client;

namespace IXTETOR {
    /// <summary>
    /// Get and update e-commerce queues, queue items and entity names, and republish products
    /// </summary>
    
    public static partial class ECommerce
    {
 

        /// <summary>
        /// Calls the service operation ECommerce_RePublishAllProducts, relative to the context's
        /// base URI, and discards its decimal response. No entity is tracked or changed, so no
        /// SaveChanges follows.
        /// </summary>
        public static void RepublishAllProducts(PelviriaEntities ctx = null) {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                ctx.Execute<decimal>(new Uri("ECommerce_RePublishAllProducts",UriKind.Relative));
                }
            catch (Exception ex)
            {
                // Throws whatever TranslatedException builds from the caught exception, so callers
                // get that exception instead of the raw client or transport error; the same catch
                // closes every data method below.
                throw Exceptions.TranslatedException(ex);
            }
        }
        public static void RepublishProduct(int SKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // The SKU is appended to the query string as its integer text, so SKU 1042 sends
                // ECommerce_RePublishProduct?SKU=1042.
                ctx.Execute<decimal>(new Uri("ECommerce_RePublishProduct?SKU=" + SKU.ToString(), UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        /// <summary>
        /// Queue-level calls: reads and writes of EcommerceQueue rows, their links to entity names,
        /// and server operations keyed by queue Id.
        /// </summary>
        public static class Queues
        {
            public static List<EcommerceQueue> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Returns every queue, sorted by Description, materialised into a list so the
                    // query runs once here and not at later enumeration.
                    return (from q in ctx.EcommerceQueues
                            orderby q.Description
                            select q).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static EcommerceQueue Queue(int QueueId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Yields null when no queue has that Id; Enable, Disable and Delete pass this
                    // result on unchecked.
                    return (from q in ctx.EcommerceQueues
                            where q.Id == QueueId
                            select q).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static int Add(EcommerceQueue Queue, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // AddToEcommerceQueues only marks the object as added; the insert reaches the
                    // service at SaveChanges.
                    ctx.AddToEcommerceQueues(Queue);
                    ctx.SaveChanges();
                    // Id is read only after SaveChanges, once the insert has been sent and its
                    // response applied to the object.
                    return Queue.Id;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static void Update(EcommerceQueue Queue, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // UpdateObject requires Queue to be tracked by ctx, so pass the context the
                    // queue was loaded with instead of letting a fresh one be created.
                    ctx.UpdateObject(Queue);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            public static void NotifyServerQueueChanged(int QueueId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Sends the queue Id to ECommerce_NotifyQueueChanged, e.g. QueueId 12 gives
                    // ECommerce_NotifyQueueChanged?QueueId=12; the response is discarded.
                    ctx.Execute<decimal>(new Uri("ECommerce_NotifyQueueChanged?QueueId=" + QueueId.ToString(),UriKind.Relative));
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Replaces the queue's set of linked entity names with AllowedEntities. Queue and
            /// every item in AllowedEntities must be tracked by ctx for the link calls, so pass the
            /// context they came from.
            /// </summary>
            public static void SetEntityNames(EcommerceQueue Queue, List<EcommerceEntityName> AllowedEntities, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Existing links are removed and saved first, passing the same ctx; an entity
                    // name that is both already linked and in AllowedEntities is then relinked
                    // without a duplicate link being pending.
                    DeleteEntityNames(Queue,ctx);
                    foreach(var entityName in AllowedEntities)
                    {
                        // Links are added from the entity name's EcommerceQueues navigation
                        // property to the queue; they are sent together at the SaveChanges below.
                        ctx.AddLink(entityName, "EcommerceQueues", Queue);
                    }
                    // With an empty AllowedEntities the queue ends with no linked entity names.
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static void DeleteEntityNames(EcommerceQueue Queue, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Finds every entity name whose EcommerceQueues collection contains this
                    // queue's Id; ToList runs the query before the loop starts changing links.
                    var lst = (from en in ctx.EcommerceEntityNames
                               where en.EcommerceQueues.Any(q => q.Id == Queue.Id)
                               select en).ToList();
                    foreach(var e in lst)
                    {
                        // Each DeleteLink only queues removal of the name-to-queue link; the
                        // entity names themselves are not deleted.
                        ctx.DeleteLink(e, "EcommerceQueues", Queue);
                    }
                    // Runs even when no links were found, in which case nothing is sent.
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            public static void Enable(int QueueId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Loading through Queue with the same ctx makes the entity tracked by the
                    // context that UpdateObject and SaveChanges then use.
                    EcommerceQueue q = Queue(QueueId, ctx);
                    q.Enabled = true;
                    ctx.UpdateObject(q);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static void Disable(int QueueId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Same load-then-update path as Enable, with Enabled set to false.
                    EcommerceQueue q = Queue(QueueId, ctx);
                    q.Enabled = false;
                    ctx.UpdateObject(q);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static bool Exists(string Description, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Both sides are lowered before comparing, so the match ignores case: an
                    // existing queue described "Shop" makes Exists("SHOP") true.
                    return (from q in ctx.EcommerceQueues
                            where q.Description.ToLower() == Description.ToLower()
                            select q).Count() > 0;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            public static bool ExistsByUsername(string username, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Case-insensitive like Exists, but matched on HttpUsername, so "Admin" and
                    // "admin" count as the same username.
                    return (from q in ctx.EcommerceQueues
                            where q.HttpUsername.ToLower() == username.ToLower()
                            select q).Count() > 0;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            public static int Count(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Counts all queues, with no filter.
                    return (from q in ctx.EcommerceQueues
                            select q).Count();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static void Delete(int QueueId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Deletes through the context: the queue is loaded, marked deleted and the
                    // delete sent at SaveChanges.
                    EcommerceQueue eQueue = Queue(QueueId, ctx);
                    ctx.DeleteObject(eQueue);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static void SafeDelete(int QueueId, PelviriaEntities ctx = null)
            {               
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Deletes by calling the server operation ECommerce_DeleteQueue with the Id,
                    // instead of the context-based delete used by Delete above.
                    ctx.Execute<decimal>(new Uri("ECommerce_DeleteQueue?QueueId=" + QueueId.ToString(), UriKind.Relative));
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            /// <summary>
            /// Returns true if the change for an entity type has been notified for this queue - i.e. the queue points to it and it points to the queue
            /// </summary>
            /// <returns></returns>
            public static bool IsNotifiedForEntityName(int EntityNameId, int QueueId, PelviriaEntities ctx = null)
            {
                

                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Both conditions sit in one filter, so an entity name with that Id that is
                    // linked only to other queues gives a count of zero and returns false.
                    return(from en in ctx.EcommerceEntityNames
                    where en.Id == EntityNameId && en.EcommerceQueues.Any(e=>e.Id== QueueId)
                    select en).Count()>0;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// One queue item as the server's queue engine posts it to the channel's endpoint, with
            /// the channel's private key.
            /// </summary>
            public class QueueItem
            {
                public string EntityName { get; set; }
                public string KeyValue { get; set; }
                public string Action { get; set; }
                public string PrivateKey { get; set; }
                public string NotificationId { get; set; }

                public QueueItem() { }
            }


            /// <summary>
            /// Reads and writes of EcommerceQueueItem rows, selected by their QueueId or by their
            /// own Id.
            /// </summary>
            public static class QueueItems
            {
                public static int Count(int QueueId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // Counts the items whose QueueId matches; an unknown Id gives 0.
                        return (from qi in ctx.EcommerceQueueItems
                                where qi.QueueId == QueueId
                                select qi).Count();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                public static string Status(int QueueId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // Takes the item with the highest Id, so with items 5, 7 and 9 the status
                        // of item 9 is returned; with no items the null-conditional and coalesce
                        // give an empty string.
                        return (from qi in ctx.EcommerceQueueItems
                                where qi.QueueId == QueueId
                                orderby qi.Id descending
                                select qi).FirstOrDefault()?.Status ?? string.Empty;
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                public static void Clear(int QueueId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // Loads all of the queue's items and marks each one deleted; they are
                        // removed together at the single SaveChanges.
                        var lst = (from qi in ctx.EcommerceQueueItems
                                   where qi.QueueId == QueueId
                                   select qi).ToList();
                        foreach (var qi in lst)
                        {
                            ctx.DeleteObject(qi);
                        }
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                public static void Update(EcommerceQueueItem queueItem, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // queueItem must be tracked by ctx for UpdateObject, so pass the context
                        // it was read with.
                        ctx.UpdateObject(queueItem);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                public static void Add(EcommerceQueueItem queueItem, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // The item is sent as an insert at SaveChanges; its QueueId decides which
                        // queue it counts towards.
                        ctx.AddToEcommerceQueueItems(queueItem);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                public static EcommerceQueueItem Peek(int QueueId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // Sorting by ascending Id takes the lowest Id first, so with items 5, 7
                        // and 9 Peek returns item 5; null when the queue is empty. The item is
                        // only read, not removed.
                        return (from qi in ctx.EcommerceQueueItems
                                where qi.QueueId == QueueId
                                orderby qi.Id
                                select qi).FirstOrDefault();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                public static EcommerceQueueItem Item(int id, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // Looks up one item by its own Id across all queues; null when none
                        // matches.
                        return (from qi in ctx.EcommerceQueueItems
                                where qi.Id == id
                                select qi).FirstOrDefault();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                public static List<EcommerceQueueItem> List(int QueueId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // All items of the queue, oldest Id first, in the same order Peek takes
                        // them from.
                        return (from qi in ctx.EcommerceQueueItems
                                where qi.QueueId==QueueId
                                orderby qi.Id
                                select qi).ToList();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                public static void Remove(int queueItemId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        // The item is loaded through ctx so that DeleteObject acts on an entity
                        // this context tracks.
                        var qi = (from q in ctx.EcommerceQueueItems
                                  where q.Id == queueItemId
                                  select q).FirstOrDefault();
                        ctx.DeleteObject(qi);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                public static void ResetRetryCount(int queueItemId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        var qi = (from q in ctx.EcommerceQueueItems
                                  where q.Id == queueItemId
                                  select q).FirstOrDefault();
                        // Puts the item back to RetryCount 0 and Status "Waiting", and saves both
                        // changes together.
                        qi.RetryCount = 0;
                        qi.Status = "Waiting";
                        ctx.UpdateObject(qi);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
            }
        }

        /// <summary>
        /// Lookups of EcommerceEntityName rows, either all of them or those linked to a given
        /// queue.
        /// </summary>
        public static class ECommerceEntityNames
        {

            public static List<EcommerceEntityName> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Every entity name, sorted by Description.
                    return (from e in ctx.EcommerceEntityNames
                            orderby e.Description
                            select e).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static List<string> ActiveEntityNames(int QueueId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // The inner query fetches the whole linked entity names, sorted by
                    // Description, and ToList runs it; only then is each EntityName picked out in
                    // memory, keeping the Description order.
                    return (from e in (from e in ctx.EcommerceEntityNames
                                       where e.EcommerceQueues.Any(q => q.Id == QueueId)
                                       orderby e.Description
                                       select e).ToList()
                            select e.EntityName).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            public static EcommerceEntityName Entity(int EntityNameId, PelviriaEntities ctx=null)
            {
                try
                {
                    if (ctx == null) ctx=RenvaTraConnector.ContextWithTracking();
                    // Returns null when no entity name has that Id.
                    return (from e in ctx.EcommerceEntityNames
                            where e.Id == EntityNameId
                            select e).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
        }

        /// <summary>
        /// Each member has an explicit number, so reordering the members keeps their values; a new
        /// member needs its own unused number.
        /// </summary>
        public enum SubscriptionTypes
        {
            PelviriaProUser = 1,
            WooCommercePlugin = 2,
            PostcodeLookup = 3,
            PelviriaCloudServer = 4,
            PelviriaInPremisesServer = 5,
            PelviriaAPI = 6,
            EbayConnector = 7,
            WebHosting=8
        }
    }
}
