/*
 * A display record of one stock change: sku, product description, and text for the quantity change
 * and the kind of difference.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public interface IStockControlChange
    {
        int Sku { get; set; }
        string ProductDescription { get; set; }
        string ChangeQtyDescription { get; set; }
        string DiffTypeDescription { get; set; }
    }
}
