/*
 * Event data naming a SKU and its new stock level as text; OrderDetail forwards it from the
 * allocation manager unchanged.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public class StockLevelChangedEventArgs : System.EventArgs
    {
        public int Sku { get; }
        public string StockLevel { get; set; }

        public StockLevelChangedEventArgs(int sku, string stockLevel)
        {
            Sku = sku;
            StockLevel = stockLevel;
        }
    }
}
