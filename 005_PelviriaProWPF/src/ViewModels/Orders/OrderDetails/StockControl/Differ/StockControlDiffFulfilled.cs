/*
 * Reports a change in the Fulfilled quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffFulfilled : StockControlDiffBase
    {
        public StockControlDiffFulfilled()
        {
            DiffDescription = "Fulfilled";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyFulfilled.GetValueOrDefault(), currentState.QtyFulfilled.GetValueOrDefault());
        }
    }
}
