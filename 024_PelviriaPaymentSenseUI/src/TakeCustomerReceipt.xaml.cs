/*
 * Prompts with OK and Reprint. OK closes the window without setting a DialogResult. Reprint raises
 * OnReprintButtonClick and leaves the window open, so the caller can print again as often as
 * needed before the user dismisses it.
 */
using static Pelviria.PaymentSense.Common.Exceptions;
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for TakeCustomerReceipt.xaml
    /// </summary>
    public partial class TakeCustomerReceipt : Window
    {
        public TakeCustomerReceipt()
        {
            InitializeComponent();
        }

        public delegate void ReprintButtonClick(object sender, RoutedEventArgs e);

        public event ReprintButtonClick OnReprintButtonClick;

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void btnReprint_Click(object sender, RoutedEventArgs e)
        {
            // With no subscriber, a Reprint click does nothing.
            var handler = OnReprintButtonClick;
            if (handler != null)
            {
                handler(sender, e);
            }
        }
    }
}
