/*
 * A warning dialog. Clicking OK sets DialogResult to true, which closes the window and makes
 * ShowDialog return true to the caller.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Views.Finance.Reconciliation
{
    public partial class AccountCustomerSupplierNotSetWarningView : Window, IAccountCustomerSupplierWarning
    {
        public AccountCustomerSupplierNotSetWarningView()
        {
            InitializeComponent();
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
        }
    }
}
