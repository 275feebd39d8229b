/*
 * Reports a change in the Waiting to Go quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffWaitingToGo : StockControlDiffBase
    {
        public StockControlDiffWaitingToGo()
        {
            DiffDescription = "Waiting to Go";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyWaitingToGo.GetValueOrDefault(), currentState.QtyWaitingToGo.GetValueOrDefault());
        }
    }
}
