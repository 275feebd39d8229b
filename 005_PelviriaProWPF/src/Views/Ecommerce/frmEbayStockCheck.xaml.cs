/*
 * Window whose DataContext is an EbayStockCheckViewModel, which the XAML binds to. Its one button
 * handler only shows a message telling the user to copy selected grid rows into another
 * application.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.ECommerce;

namespace Pelviria.Pro.WPF.Views.Ecommerce
{
    /// <summary>
    /// Interaction logic for frmEbayStockCheck.xaml
    /// </summary>
    public partial class frmEbayStockCheck
    {
        public EbayStockCheckViewModel EbayStockCheckViewModel { get; }

        public frmEbayStockCheck()
        {
            InitializeComponent();
        }

        public frmEbayStockCheck(EbayStockCheckViewModel ebayStockCheckViewModel)
        {
            // The property is assigned before InitializeComponent, and DataContext only after the
            // XAML is loaded.
            EbayStockCheckViewModel = ebayStockCheckViewModel;

            InitializeComponent();
            DataContext = EbayStockCheckViewModel;
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            MessageBox.Show("Not yet implemented. For now you can select items in the grid and copy and paste them to another application.");
        }
    }
}
