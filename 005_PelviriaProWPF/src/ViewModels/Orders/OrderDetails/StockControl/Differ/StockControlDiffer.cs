/*
 * Finds state-quantity changes on order lines between a stored starting snapshot and the current
 * lines. StoreInitialSnapshot must run first. GetChanges then takes a new snapshot and pads both
 * snapshots so each line Id appears in each. It runs every injected diff on each pair of entries
 * and produces one change for each diff that returns text. Snapshots copy the quantities as plain
 * values, so later edits to the lines do not alter the stored start.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffer : IStockControlDiffer
    {
        /// <summary>
        /// For each line, the diffs run in their enumeration order, which sets the order of that
        /// line's changes.
        /// </summary>
        private readonly IEnumerable<IStockControlDiff> _stockControlDiffs;
        /// <summary>
        /// GetChanges adds to this list when lines appear, so those padded entries remain for later
        /// calls.
        /// </summary>
        private List<StockDiffSnapshotItem> _initialSnapshot;

        public StockControlDiffer(IEnumerable<IStockControlDiff> stockControlDiffs)
        {
            _stockControlDiffs = stockControlDiffs;
        }

        public void StoreInitialSnapshot(ObservableCollection<IOrderDetail> orderDetails)
        {
            _initialSnapshot = GetSnapshot(orderDetails);
        }

        public List<IStockControlChange> GetChanges(ObservableCollection<IOrderDetail> orderDetails)
        {
            if (_initialSnapshot == null)
                throw new System.NullReferenceException($"Initial snapshot must be stored using {nameof(StoreInitialSnapshot)}() first.");
            
            var latestSnapshot = GetSnapshot(orderDetails);
            
            // what has been manually added or deleted?
            AddDeletedOrAddedSnapshotItems(latestSnapshot);

            // what has changed?
            var changes = new List<IStockControlChange>();
            // Changes follow the initial snapshot's order. After padding, the lookup always finds
            // an entry, and with duplicate Ids it takes the first one.
            foreach (var initialSnapshotItem in _initialSnapshot)
            {
                var currentSnapshotItem = latestSnapshot.FirstOrDefault(x => x.Id == initialSnapshotItem.Id);

                foreach (var diff in _stockControlDiffs)
                {
                    // Text from the diff means a change. A null result means the quantities match.
                    var changeDescription = diff.HasChanges(initialSnapshotItem, currentSnapshotItem);
                    if (changeDescription != null)
                    {
                        changes.Add(new StockControlChange()
                        {
                            ChangeQtyDescription = changeDescription,
                            DiffTypeDescription = diff.DiffDescription,
                            ProductDescription = initialSnapshotItem.ProductDescription,
                            Sku = initialSnapshotItem.Sku,
                        });
                    }
                }
            }

            return changes;
        }

        /// <summary>
        /// A line in the start snapshot but not the current one gets an empty current entry, and a
        /// new line gets an empty start entry. Empty entries have null quantities, which the diffs
        /// read as 0. As a result, a deleted line shows its states decreasing to 0, and an added
        /// line shows them increasing from 0.
        /// </summary>
        private void AddDeletedOrAddedSnapshotItems(List<StockDiffSnapshotItem> latestSnapshot)
        {
            foreach (var snapshotItem in _initialSnapshot)
            {
                // any initial snapshot items deleted?
                var snapshotItemExists = latestSnapshot.Any(x => x.Id == snapshotItem.Id);
                if (!snapshotItemExists)
                    latestSnapshot.Add(new StockDiffSnapshotItem()
                    {
                        Id = snapshotItem.Id,
                        Sku = snapshotItem.Sku,
                        ProductDescription = snapshotItem.ProductDescription
                    });
            }

            // This loop also visits the entries just padded in above, but they already exist in
            // the start snapshot and are skipped.
            foreach (var snapshotItem in latestSnapshot)
            {
                // any snapshot items added?
                var snapshotItemExists = _initialSnapshot.Any(x => x.Id == snapshotItem.Id);
                if (!snapshotItemExists)
                    _initialSnapshot.Add(new StockDiffSnapshotItem()
                    {
                        Id = snapshotItem.Id,
                        Sku = snapshotItem.Sku,
                        ProductDescription = snapshotItem.ProductDescription
                    });
            }


        }

        /// <summary>
        /// Creates one entry per line in collection order, and a missing state gives a null
        /// quantity.
        /// </summary>
        private List<StockDiffSnapshotItem> GetSnapshot(ObservableCollection<IOrderDetail> orderDetails)
        {
            var sortedSnapshotItems = new List<StockDiffSnapshotItem>();
            foreach (var orderDetail in orderDetails)
            {
                sortedSnapshotItems.Add(new StockDiffSnapshotItem()
                {
                    Id = orderDetail.Id,
                    Sku = orderDetail.Sku,
                    ProductDescription = orderDetail.Description,
                    QtyPurchasing = orderDetail.StateQtyCollection.QtyPurchasing?.Qty,
                    QtyOnOrder = orderDetail.StateQtyCollection.QtyOnOrder?.Qty,
                    QtyPicking = orderDetail.StateQtyCollection.QtyPicking?.Qty,
                    QtyKitted = orderDetail.StateQtyCollection.QtyKitted?.Qty,
                    QtyFulfilled = orderDetail.StateQtyCollection.QtyFulfilled?.Qty,
                    QtyWaitingForParts = orderDetail.StateQtyCollection.QtyWaitingForParts?.Qty,
                    QtyAssembling = orderDetail.StateQtyCollection.QtyAssembling?.Qty,
                    QtyWaitingToGo = orderDetail.StateQtyCollection.QtyWaitingToGo?.Qty,
                    QtyDelivered = orderDetail.StateQtyCollection.QtyDelivered?.Qty,
                    QtyReturned = orderDetail.StateQtyCollection.QtyReturned?.Qty,
                });
            }

            return sortedSnapshotItems;
        }
    }
}
