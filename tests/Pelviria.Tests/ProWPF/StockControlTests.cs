extern alias ProWpf;

using System.Collections.ObjectModel;
using Pelviria.Tests.User;
using ProWpf::Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using ProWpf::Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State;
using ProWpf::Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions;
using Xunit;

namespace Pelviria.Tests.ProWPF
{
    /// <summary>
    /// The order line's stock checks, on a line whose qty is split across its stages.
    /// </summary>
    public class StockControlTests
    {
        [Fact]
        public void PickingLeavesOutWhatIsWaitingToGo()
        {
            // 5 ordered, 3 picking and 2 waiting to go: picking already holds all that is still needed.
            var states = new StateQtyCollection(null) { QtyPicking = new PickingState { Qty = 3 }, QtyWaitingToGo = new WaitingToGoState { Qty = 2 } };
            var line = new InterfaceFake<IOrderDetail>().On("get_Id", a => 1).On("get_Qty", a => 5).On("get_StateQtyCollection", a => states).Object;
            var picking = new PickingStockControlAction(null);

            picking.TestForChange(line, new ObservableCollection<IOrderDetail> { line });

            Assert.Equal(3, picking.NewPickingQty);
            Assert.False(picking.HasChanges);
        }
    }
}
