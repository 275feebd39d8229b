/*
 * Window that takes a StockReallocatorViewModel through its constructor and uses it as the
 * DataContext for its bindings.
 */
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator;

namespace Pelviria.Pro.WPF.Views.Orders
{
    /// <summary>
    /// Interaction logic for StockReallocatorView.xaml
    /// </summary>
    public partial class StockReallocatorView : Window
    {
        /// <summary>
        /// Readonly, so it can only be assigned in a constructor, and it stays null when the
        /// parameterless one is used.
        /// </summary>
        public readonly StockReallocatorViewModel Viewmodel;

        public StockReallocatorView()
        {
            InitializeComponent();
        }

        public StockReallocatorView(StockReallocatorViewModel viewmodel) : this()
        {
            Viewmodel = viewmodel;
            DataContext = viewmodel;
        }

        private void ListBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {            
        }
    }
}
