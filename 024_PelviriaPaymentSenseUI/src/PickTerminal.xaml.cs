/*
 * Lets the user pick one terminal id from a list. Set TerminalIds before showing the window, then
 * after ShowDialog read SelectedTerminalId when the result is true.
 */
using System.Collections.Generic;
using System.Windows;

namespace Pelviria.PaymentSense.UI
{
    /// <summary>
    /// Interaction logic for PickTerminal.xaml
    /// </summary>
    public partial class PickTerminal : Window
    {
        private List<string> _terminalIds;

        public PickTerminal()
        {
            InitializeComponent();
        }

        public List<string> TerminalIds
        {
            get { return _terminalIds; }
            set
            {
                _terminalIds = value;
                // The list box is bound to this same list object. Items added to the List later do
                // not appear, because List raises no change notifications.
                lbTerminals.ItemsSource = TerminalIds;
            }
        }

        public string SelectedTerminalId { get; set; }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
            this.Close();
        }

        private void btnOk_Click(object sender, RoutedEventArgs e)
        {
            // Pressing OK with nothing selected still returns true, with SelectedTerminalId set to
            // null, so callers must check both.
            this.SelectedTerminalId = (lbTerminals.SelectedValue != null) ? lbTerminals.SelectedValue.ToString() : null;
            this.DialogResult = true;
            this.Close();
        }
    }
}
