using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Orders
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeAutoStockControlViewModel : AutoStockControlViewModel
    {
        /// <summary>
        /// No sample data; the designer shows the default state.
        /// </summary>
        public DesignTimeAutoStockControlViewModel()
        {
        }
    }
}
