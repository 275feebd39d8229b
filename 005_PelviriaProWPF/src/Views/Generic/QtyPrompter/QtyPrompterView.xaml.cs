/*
 * Modal quantity prompt. The maxQty constructor builds a QtyPrompterViewModel that starts at that
 * maximum. On load the numeric box gets focus. The OK button sets DialogResult to true and closes,
 * so the caller's ShowDialog returns true only through that button. While the user types, the
 * preview key-up handler parses the inner TextBox text and shows a message box when the value is
 * above Maximum or below Minimum. Non-numeric text is ignored.
 */
using System.Windows;
using System.Windows.Input;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Generic.QtyPrompter
{
    /// <summary>
    /// Interaction logic for QtyPrompterView.xaml
    /// </summary>
    public partial class QtyPrompterView
    {
        public QtyPrompterView()
        {
            InitializeComponent();
        }

        public QtyPrompterView(int maxQty)
        {
            InitializeComponent();
            // The caller never sees this view model. It reads the chosen quantity back through
            // DataContext.
            var viewModel = new QtyPrompterViewModel(maxQty);
            DataContext = viewModel;
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            // Setting DialogResult makes ShowDialog return true. Closing the window any other way
            // makes it return false.
            DialogResult = true;
            Close();
        }

        private void RadNumericUpDown_OnPreviewKeyUp(object sender, KeyEventArgs e)
        {
            var radNumericUpDown = (RadNumericUpDown)sender;
            e.Key
                .ToString()
                .Remove(0, 1); //Remove D and only keep numbers from key value string
            double numericValue;
            var isValueNumeric =
                double.TryParse(radNumericUpDown.FindChildByType<System.Windows.Controls.TextBox>().Text, out numericValue);

            if (!isValueNumeric) return;

            if (numericValue > radNumericUpDown.Maximum)
            {
                MessageBox.Show($"Quantity must be less than or equal to {radNumericUpDown.Maximum}!"
                    , "Invalid Value"
                    , MessageBoxButton.OK
                    , MessageBoxImage.Hand);
            }
            if (numericValue < radNumericUpDown.Minimum)
            {
                MessageBox.Show("Quantity must be greater than zero!",
                    "Invalid Value"
                    , MessageBoxButton.OK
                    , MessageBoxImage.Hand);
            }
        }

        private void QtyPrompterView_OnLoaded(object sender, RoutedEventArgs e)
        {
            // RadNumericUpDown is the named control from the XAML. Focusing it lets the user type
            // at once.
            RadNumericUpDown.Focus();
        }
    }
}
