using System;
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Orders
{
    /// <summary>
    /// Keeps the first-seen status per order line so changes can be reverted through the callback.
    /// </summary>
    public class OrderDetailStatusChangeTracker
    {
        //Used to pass the update values to the outside world, without actually referencing it
        private readonly Action<int, int> _updateStatusCallback;

        //Storage for the original statuses
        public Dictionary<int, int> OrderDetailStatusesChanges;

        public OrderDetailStatusChangeTracker(Action<int, int> updateStatusCallback)
        {
            _updateStatusCallback = updateStatusCallback;
            OrderDetailStatusesChanges = new Dictionary<int, int>();
        }

        /// <summary>
        ///     Adds a status change to the registry
        /// </summary>
        /// <param name="orderDetailId">The order detail record id</param>
        /// <param name="originalStatus">The original status</param>
        public void AddOrderDetailStatusChange(int orderDetailId, int originalStatus)
        {
            // A repeat call keeps the stored status, so the first value passed in is what a
            // back-out restores.
            if (OrderDetailStatusesChanges.ContainsKey(orderDetailId))
            {
                return; //Keep the first-seen original status
            }

            OrderDetailStatusesChanges.Add(orderDetailId, originalStatus);
        }

        /// <summary>
        /// Writes every stored original status back through the callback, then empties the registry
        /// so a second call does nothing.
        /// </summary>
        public void BackOutOrderDetailStatusChanges()
        {
            //Output to outerworld
            foreach (var odsc in OrderDetailStatusesChanges)
                _updateStatusCallback.Invoke(odsc.Key, odsc.Value);

            ResetOrderDetailStatusChanges();
        }

        public void ResetOrderDetailStatusChanges()
        {
            //Clear registry
            OrderDetailStatusesChanges.Clear();
        }

        public void DeleteOrderDetailStatusChange(int orderDetailId)
        {
            if (OrderDetailStatusesChanges.ContainsKey(orderDetailId))
            {
                OrderDetailStatusesChanges.Remove(orderDetailId);
            }
        }
    }
}
