using System.Windows;
using System.Windows.Controls;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for ProcessTransaction.xaml
    /// </summary>
    public partial class ProcessTransaction : Window
    {
        private string _status;
        /// <summary>
        /// Get or Set the status of the terminal
        /// </summary>
        public string Status
        {
            get
            {
                return _status;
            }
            set
            {
                // The label is written only when the text actually changes, so setting the same
                // status again does no UI work. Labels are WPF controls, so this setter must run
                // on the dialog's UI thread.
                if (value != _status)
                {
                    _status = value;
                    lblStatus.Content = value;
                }
            }
        }

        private string _title;
        /// <summary>
        /// Get or Set the type of the transaction
        /// </summary>
        public string TransactionType
        {
            get
            {
                return _title;
            }
            set
            {
                // As with Status, a repeated value skips the label update. Both labels stay empty
                // until a value is first set.
                if (value != _title)
                {
                    _title = value;
                    lblTransactionType.Content = value;
                }
            }
        }

        public delegate void CancelButtonClick(object sender, RoutedEventArgs e);
        public event CancelButtonClick OnCancelButtonClick;

        /// <summary>
        /// ProcessTransaction Window
        /// </summary>
        public ProcessTransaction()
        {
            InitializeComponent();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            //Ask the user for input, are they sure they want to cancel?
            MessageBoxResult messageBoxResult = System.Windows.MessageBox.Show("Are you sure you want to cancel this transaction?"
                                                            , "Cancel Transaction"
                                                            , System.Windows.MessageBoxButton.YesNo
                                                            , System.Windows.MessageBoxImage.Question);

            // Only a Yes answer raises OnCancelButtonClick, so choosing No leaves the transaction
            // running. The dialog is not closed here, and closing it is left to the subscriber.
            // With no subscriber, the null-conditional call does nothing.
            if(messageBoxResult == MessageBoxResult.Yes)
            {
                //Launch the click event
                OnCancelButtonClick?.Invoke(sender, e);
            }
        }
    }
}
