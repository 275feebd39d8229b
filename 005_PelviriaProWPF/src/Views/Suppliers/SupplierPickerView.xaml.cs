/*
 * A supplier picker window bound to its view model. It closes with a true result when the view
 * model's DialogResult becomes true, through the OK command. A double-click on the supplier list
 * runs that same command.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Suppliers;

namespace Pelviria.Pro.WPF.Views.Suppliers
{
    public partial class SupplierPickerView : Window
    {
        public SupplierPickerView(SupplierPickerViewModel viewModel)
        {
            InitializeComponent();
            DataContext = SupplierPickerViewModel = viewModel;
            // The view model's OK command sets its DialogResult; that closes the window.
            viewModel.PropertyChanged += ViewModel_PropertyChanged;
        }

        public SupplierPickerViewModel SupplierPickerViewModel { get; }

        private void ViewModel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only a change to true closes the window; false or null leaves it open.
            if (e.PropertyName == nameof(SupplierPickerViewModel.DialogResult) && SupplierPickerViewModel.DialogResult == true)
            {
                DialogResult = true;
            }
        }

        private void Suppliers_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // Checking CanExecute first makes a double-click obey the same rule as the OK button.
            if (SupplierPickerViewModel.OkCommand.CanExecute(null))
            {
                SupplierPickerViewModel.OkCommand.Execute(null);
            }
        }
    }
}
