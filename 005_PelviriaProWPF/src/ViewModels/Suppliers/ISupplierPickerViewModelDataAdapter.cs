/*
 * Declares a supplier search that loads results for a string into the picker view model.
 */
namespace Pelviria.Pro.WPF.ViewModels.Suppliers
{
    public interface ISupplierPickerViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void LoadSearchResults(string searchString, SupplierPickerViewModel viewModel);
    }
}
