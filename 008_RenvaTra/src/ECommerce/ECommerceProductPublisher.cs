/*
 * Queues products for publishing as entity-change notifications. PublishProduct loads one product
 * by SKU and always queues a Deleted notice for it and its first ProductInfo. Only when the
 * product is published and not discontinued does it then queue Added notices for the same pair.
 * PublishAllProducts repeats this for every SKU on a background task, and each call opens its own
 * context. Notices are dropped whenever Program.QueueManager is null.
 */
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading.Tasks;

namespace RenvaTra.ECommerce
{
    public static class ECommerceProductPublisher
    {
        public static void PublishAllProducts()
        {
            // The work is handed to Task.Run and the task is not returned, so the caller gets
            // control back before any product is processed.
            Task.Run(() => 
            {
                using (var pelviriaEntities = new PelviriaEntities())
                {
                    // ToList loads all SKUs up front, so the query is finished before
                    // PublishProduct opens a new context for each SKU.
                    foreach (var product in pelviriaEntities.Products.Select(p => p.SKU).ToList())
                    {
                        PublishProduct(product);                        
                    }
                }
            });
        }

        public static void PublishProduct(int SKU)
        {
            using (var pelviriaEntities = new PelviriaEntities())
            {
                var product = pelviriaEntities.Products.Where(p => p.SKU == SKU).FirstOrDefault();

                // An unknown SKU queues nothing at all, not even a deletion.
                if (product == null)
                    return;

                // The deletion comes first for every product found. A republish therefore removes
                // the old entry before it may re-add it, and a hidden product is left with the
                // deletion only.
                QueueProductForDeletion(product);

                // A Discontinued value of null or false lets publishing go on. Only an explicit
                // true stops it here.
                if (product.Discontinued.HasValue && product.Discontinued.GetValueOrDefault())
                    return;

                // A null Published counts as unpublished. For example, Published=true with
                // Discontinued=null gives Deleted and then Added.
                if (!product.Published.HasValue || !product.Published.GetValueOrDefault())
                    return;

                QueueProductForAddition(product);
            }
        }

        private static void QueueProductForDeletion(Product product)
        {
            var queueNotificationData = new Queues.QueueEngine.QueueNotificationData
            {
                EntityName = "Products",
                KeyValue = product.SKU.ToString(),
                State = EntityState.Deleted
            };

            if (Program.QueueManager != null)
                Program.QueueManager.AddEntityToQueues(queueNotificationData);

            // Only the first ProductInfo is queued. This runs inside PublishProduct's using block,
            // so the context is still open when ProductInfo is read.
            if (product.ProductInfo.Count > 0)
                QueueProductInfoForDeletion(product.ProductInfo.First());
        }

        private static void QueueProductInfoForDeletion(ProductInfo productInfo)
        {
            var queueNotificationData = new Queues.QueueEngine.QueueNotificationData
            {
                EntityName = nameof(ProductInfo),
                KeyValue = productInfo.ProductInfoId.ToString(),
                State = EntityState.Deleted
            };

            if (Program.QueueManager != null)
                Program.QueueManager.AddEntityToQueues(queueNotificationData);
        }

        private static void QueueProductForAddition(Product product)
        {
            var queueNotificationData = new Queues.QueueEngine.QueueNotificationData
            {
                EntityName = "Products",
                KeyValue = product.SKU.ToString(),
                State = EntityState.Added
            };

            if (Program.QueueManager != null)
                Program.QueueManager.AddEntityToQueues(queueNotificationData);

            if (product.ProductInfo.Count > 0)
                QueueProductInfoForAddition(product.ProductInfo.First());
        }

        private static void QueueProductInfoForAddition(ProductInfo productInfo)
        {
            var queueNotificationData = new Queues.QueueEngine.QueueNotificationData
            {
                EntityName = nameof(ProductInfo),
                KeyValue = productInfo.ProductInfoId.ToString(),
                State = EntityState.Added
            };

            if (Program.QueueManager != null)
                Program.QueueManager.AddEntityToQueues(queueNotificationData);
        }
    }
}
