/*
 * Reports a change in the Purchasing quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffPurchasing : StockControlDiffBase
    {
        public StockControlDiffPurchasing()
        {
            DiffDescription = "Purchasing";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyPurchasing.GetValueOrDefault(), currentState.QtyPurchasing.GetValueOrDefault());
        }
    }
}
