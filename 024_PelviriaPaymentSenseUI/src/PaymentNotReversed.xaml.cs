/*
 * A notice window whose only button, OK, closes it without setting DialogResult, so it can be
 * opened with either Show or ShowDialog.
 */
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for PaymentNotReversed.xaml
    /// </summary>
    public partial class PaymentNotReversed : Window
    {
        public PaymentNotReversed()
        {
            InitializeComponent();
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
