/*
 * Asks the user to pick a supplier in a modal picker view, built by the view factory resolved from
 * the container. It returns the chosen id, or null when the dialog does not end with a true
 * result.
 */
using Pelviria.Pro.WPF.Views.ViewFactory;
using Unity;
using Pelviria.Pro.WPF.Views.Suppliers;

namespace Pelviria.Pro.WPF.Classes.Suppliers
{
    public class SupplierIdGetter : ISupplierIdGetter
    {
        public int? GetSupplierId()
        {
            var viewFactory = IoC.Container.Resolve<IViewFactory>();
            SupplierPickerView supplierPickerView = viewFactory.CreateSupplierPickerView();

            if (supplierPickerView.ShowDialog() != true)
            {
                return null;
            }

            return supplierPickerView.SupplierPickerViewModel.SupplierId;
        }
    }
}
