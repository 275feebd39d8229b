/*
 * Binds the window's XAML to the given ReconciliationViewModel; the parameterless constructor only
 * loads the XAML and leaves DataContext unset.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Views.Finance.Reconciliation
{
    public partial class ReconciliationView : Window
    {
        public ReconciliationView()
        {
            InitializeComponent();
        }

        public ReconciliationView(ViewModels.Finance.Reconciliation.ReconciliationViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
        }
    }
}
