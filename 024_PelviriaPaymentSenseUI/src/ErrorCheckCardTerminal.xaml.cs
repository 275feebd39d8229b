/*
 * Asks a yes/no question and reports the answer through DialogResult: Yes gives true and No gives
 * false. The window must be opened with ShowDialog, because WPF throws when DialogResult is set on
 * a window opened with Show.
 */
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for ErrorCheckCardTerminal.xaml
    /// </summary>
    public partial class ErrorCheckCardTerminal : Window
    {
        public ErrorCheckCardTerminal()
        {
            InitializeComponent();
        }

        private void btnYes_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = true;
            this.Close();
        }

        private void btnNo_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
            this.Close();
        }
    }
}
