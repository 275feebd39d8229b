/*
 * Captures one line at snapshot time: its id, sku, product description and the IStockControlDiff
 * that compares it. It also keeps a nullable int for each of the ten quantity buckets, the same
 * ten that IStateQtyCollection exposes as IState objects.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public interface IStockDiffSnapshotItem
    {
        int Id { get; set; }
        int Sku { get; set; }
        IStockControlDiff DifferenceType { get; set; }
        string ProductDescription { get; set; }
        int? QtyPurchasing { get; set; }
        int? QtyOnOrder { get; set; }
        int? QtyPicking { get; set; }
        int? QtyKitted { get; set; }
        int? QtyFulfilled { get; set; }
        int? QtyWaitingForParts { get; set; }
        int? QtyAssembling { get; set; }
        int? QtyWaitingToGo { get; set; }
        int? QtyDelivered { get; set; }
        int? QtyReturned { get; set; }
    }
}
