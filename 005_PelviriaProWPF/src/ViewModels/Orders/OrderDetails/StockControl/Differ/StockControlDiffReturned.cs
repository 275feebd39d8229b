/*
 * Reports a change in the Returned quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffReturned : StockControlDiffBase
    {
        public StockControlDiffReturned()
        {
            DiffDescription = "Returned";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyReturned.GetValueOrDefault(), currentState.QtyReturned.GetValueOrDefault());
        }
    }
}
