/*
 * Carries one reported quantity change for display: the line's SKU and product description, the
 * state name taken from the diff's DiffDescription, and the diff's change text.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    internal class StockControlChange : IStockControlChange
    {
        public int Sku { get; set; }
        public string ProductDescription { get; set; }
        public string ChangeQtyDescription { get; set; }
        public string Supplier { get; set; }
        public string DiffTypeDescription { get; set; } 
    }
}
