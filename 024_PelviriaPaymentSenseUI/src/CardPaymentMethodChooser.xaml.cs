/*
 * A modal chooser that records which card payment route the user picked and then closes. It sets
 * no DialogResult, so callers read CardPaymentChoice after the window has closed.
 */
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for CardPaymentMethodChooser.xaml
    /// </summary>
    public partial class CardPaymentMethodChooser : Window
    {
        /// <summary>
        /// Unknown is the first member and so the property's default value. Closing the window from
        /// its frame without pressing any button therefore reads back as Unknown, the same as
        /// Cancel.
        /// </summary>
        public enum CardPaymentChoices
        {
            Unknown,
            PaymentSensePDQ,
            Other
        }

        public CardPaymentChoices CardPaymentChoice { get; set; }

        public CardPaymentMethodChooser()
        {
            InitializeComponent();
        }

        private void btnPaymentSensePDQ_Click(object sender, RoutedEventArgs e)
        {
            CardPaymentChoice = CardPaymentChoices.PaymentSensePDQ;
            this.Close();
        }

        private void btnOther_Click(object sender, RoutedEventArgs e)
        {
            CardPaymentChoice = CardPaymentChoices.Other;
            this.Close();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            CardPaymentChoice = CardPaymentChoices.Unknown;
            this.Close();
        }
    }
}
