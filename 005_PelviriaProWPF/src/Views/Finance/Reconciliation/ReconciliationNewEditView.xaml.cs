/*
 * Binds the window's XAML to a ReconciliationNewEditViewModel and keeps it in the public ViewModel
 * field so code holding the window can reach it; the parameterless constructor sets neither.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Views.Finance.Reconciliation
{
    public partial class ReconciliationNewEditView : Window
    {
        public ViewModels.Finance.Reconciliation.ReconciliationNewEditViewModel ViewModel;

        public ReconciliationNewEditView()
        {
            InitializeComponent();
        }

        public ReconciliationNewEditView(ViewModels.Finance.Reconciliation.ReconciliationNewEditViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = viewModel;
        }
    }
}
