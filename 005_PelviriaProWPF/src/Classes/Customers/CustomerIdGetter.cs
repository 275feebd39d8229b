/*
 * Opens the customer picker as a modal dialog and returns the customer number picked there, or
 * null unless the dialog result is true.
 */
using Pelviria.Pro.WPF.Views.Customers;

namespace Pelviria.Pro.WPF.Classes.Customers
{
    public class CustomerIdGetter : ICustomerIdGetter
    {
        public int? GetCustomerNo()
        {
            var picker = new CustomerPicker();

            picker.ShowDialog();

            // A null or false DialogResult both count as cancelled.
            if (!picker.DialogResult.HasValue || !picker.DialogResult.Value)
                return null;

            return picker.CustomerNo;
        }
    }
}
