/*
 * Takes an order number and a nullable instalment id, marks the order or instalment as invoiced,
 * and returns a bool.
 */
namespace Pelviria.Pro.WPF.Classes.Orders
{
    public interface IAutoInvoiceMarker
    {
        bool MarkOrderOrInstalmentAsInvoiced(int orderNo, int? instalmentId);
    }
}
