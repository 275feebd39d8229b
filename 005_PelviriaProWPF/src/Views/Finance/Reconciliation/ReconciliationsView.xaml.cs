/*
 * Binds the window's XAML to the given ReconciliationsViewModel; the parameterless constructor
 * only loads the XAML and leaves DataContext unset.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Finance.Reconciliation
{
    public partial class ReconciliationsView : Window
    {
        public ReconciliationsView()
        {
            InitializeComponent();
        }

        public ReconciliationsView(ViewModels.Finance.Reconciliation.ReconciliationsViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
        }
    }
}
