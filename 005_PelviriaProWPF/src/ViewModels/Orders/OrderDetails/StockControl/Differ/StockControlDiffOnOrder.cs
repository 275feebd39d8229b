/*
 * Reports a change in the On Order quantity between two snapshots of the same line. A missing
 * quantity counts as 0, and the result is null when the two match.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public class StockControlDiffOnOrder : StockControlDiffBase
    {
        public StockControlDiffOnOrder()
        {
            DiffDescription = "On Order";
        }

        public override string HasChanges(IStockDiffSnapshotItem initialState, IStockDiffSnapshotItem currentState)
        {
            return GetChangeQtyString(initialState.QtyOnOrder.GetValueOrDefault(), currentState.QtyOnOrder.GetValueOrDefault());
        }
    }
}
