/*
 * Asks a yes/no question answered through DialogResult. Cancel gives false exactly like No, so
 * callers cannot tell the two apart. Reprint raises OnReprintButtonClick and keeps the window
 * open. The window must be opened with ShowDialog, since setting DialogResult otherwise throws.
 */
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for SignatureVerification.xaml
    /// </summary>
    public partial class SignatureVerification : Window
    {
        public SignatureVerification()
        {
            InitializeComponent();
        }

        public delegate void ReprintButtonClick(object sender, RoutedEventArgs e);

        public event ReprintButtonClick OnReprintButtonClick;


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

        /// <summary>
        /// Unlike the other handlers this one is public, so other code can call it to raise the
        /// reprint event directly. With no subscriber nothing happens.
        /// </summary>
        public void btnReprint_Click(object sender, RoutedEventArgs e)
        {
            var handler = OnReprintButtonClick;
            if (handler != null)
            {
                handler(sender, e);
            }
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
            this.Close();
        }
    }
}
