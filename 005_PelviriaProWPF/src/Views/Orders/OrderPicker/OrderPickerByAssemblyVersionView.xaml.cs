/*
 * Window bound to an OrderPickerByAssemblyVersionViewModel that runs the view model's
 * open-selected-order command on a double-click. Once closed, it deregisters itself as a
 * single-instance view keyed by the view model's AssemblyId.
 */
using System.Windows;
using System.Windows.Input;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker;
using Unity;

namespace Pelviria.Pro.WPF.Views.Orders.OrderPicker
{
    /// <summary>
    ///     Interaction logic for OrderPickerByAssemblyVersionView.xaml
    /// </summary>
    public partial class OrderPickerByAssemblyVersionView : Window
    {
        public OrderPickerByAssemblyVersionViewModel ViewModel { get; set; }
        
        public OrderPickerByAssemblyVersionView()
        {
            InitializeComponent();
        }

        public OrderPickerByAssemblyVersionView(OrderPickerByAssemblyVersionViewModel viewModel) : this()
        {
            ViewModel = viewModel;
            DataContext = viewModel;
        }

        private void Control_OnPreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            ViewModel.OpenSelectedOrderCommand.Execute(null);
        }

        private void Window_Closed(object sender, System.EventArgs e)
        {
            // The key is AssemblyId as a string read from ViewModel, so the view-model constructor
            // must have been used.
            IoC.Container.Resolve<IViewFactory>().DeregisterSingleInstanceView(this, ViewModel.AssemblyId.ToString());
        }
    }
}
