using System.Windows;
using Pelviria.Pro.WPF.Views.ReconciliationView;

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
