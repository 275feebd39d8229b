/*
 * Extends the generic view-model data adapter with lookups for a formatted customer name by number
 * and a supplier name by id.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.Accounts
{
    public interface IAccountDetailsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        string GetFormattedCustomerName(int customerNo);
        string GetSupplierName(int supplierId);
    }
}
