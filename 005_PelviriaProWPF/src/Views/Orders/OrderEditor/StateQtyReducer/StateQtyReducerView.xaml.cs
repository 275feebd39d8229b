/*
 * Dialog window for a StateQtyReducerViewModel: the view-model constructor stores one instance in
 * ViewModel and as DataContext, so code and bindings share it; the parameterless constructor sets
 * neither.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor.StateQtyReducer
{
    public partial class StateQtyReducerView : Window
    {
        public StateQtyReducerView()
        {
            InitializeComponent();
        }

        public StateQtyReducerView(StateQtyReducerViewModel viewModel)
        {
            this.InitializeComponent();

            this.ViewModel = viewModel;

            this.DataContext = viewModel;
        }

        public StateQtyReducerViewModel ViewModel { get; set; }
    }
}
