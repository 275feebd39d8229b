/*
 * Returns a nullable supplier id and takes no input from the caller.
 */
namespace Pelviria.Pro.WPF.Classes.Suppliers
{
    public interface ISupplierIdGetter
    {
        int? GetSupplierId();
    }
}
