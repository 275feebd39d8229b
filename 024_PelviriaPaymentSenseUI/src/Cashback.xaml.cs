/*
 * Shows a cashback amount and closes when Done is pressed. Setting CashbackAmount both stores the
 * value and refreshes the label text.
 */
using static Pelviria.PaymentSense.Common.Exceptions;
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for Cashback.xaml
    /// </summary>
    public partial class Cashback : Window
    {
        private decimal _cashBackAmount;

        public Cashback()
        {
            InitializeComponent();
        }

        public decimal CashbackAmount
        {
            get { return _cashBackAmount; }
            // The f2 format always shows two decimals, so 2.5 becomes "CASHBACK 2.50". The decimal
            // separator follows the current culture.
            set
            {
                _cashBackAmount = value;
                lblTransactionType.Content = string.Format("CASHBACK {0:f2}", _cashBackAmount);
            }
        }

        private void btnDone_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
