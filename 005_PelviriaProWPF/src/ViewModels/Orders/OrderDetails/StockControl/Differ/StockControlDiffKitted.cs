/*
 * Reports a change in the Kitted quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when they match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffKitted : StockControlDiffBase
    {
        public StockControlDiffKitted()
        {
            DiffDescription = "Kitted";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyKitted.GetValueOrDefault(), currentState.QtyKitted.GetValueOrDefault());
        }
    }
}
