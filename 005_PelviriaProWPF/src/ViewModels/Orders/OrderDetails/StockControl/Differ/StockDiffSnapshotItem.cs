/*
 * Holds one line's Id, SKU, description and per-state quantities as captured by
 * StockControlDiffer. A null quantity means the state was absent or the entry is padding, and the
 * diffs treat it as 0.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockDiffSnapshotItem : IStockDiffSnapshotItem
    {
        public int Id { get; set; }
        public int Sku { get; set; }
        public IStockControlDiff DifferenceType { get; set; }
        public string ProductDescription { get; set; }

        public int? QtyPurchasing { get; set; }
        public int? QtyOnOrder { get; set; }
        public int? QtyPicking { get; set; }
        public int? QtyKitted { get; set; }
        public int? QtyFulfilled { get; set; }
        public int? QtyWaitingForParts { get; set; }
        public int? QtyAssembling { get; set; }
        public int? QtyWaitingToGo { get; set; }
        public int? QtyDelivered { get; set; }
        public int? QtyReturned { get; set; }
    }
}
