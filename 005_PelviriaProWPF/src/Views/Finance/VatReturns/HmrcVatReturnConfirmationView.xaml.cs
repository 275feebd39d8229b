/*
 * A confirmation dialog whose OK button sets DialogResult to true, so ShowDialog closes and
 * returns true.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Views.Finance.VatReturns
{
    public partial class HmrcVatReturnConfirmationView : Window
    {
        public HmrcVatReturnConfirmationView()
        {
            InitializeComponent();
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
        }
    }
}
