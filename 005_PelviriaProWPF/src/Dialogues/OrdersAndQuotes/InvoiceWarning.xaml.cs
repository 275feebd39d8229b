/*
 * Builds the warning dialogue from XAML, then collapses its don't-show-again checkbox, which frees
 * its layout space, when the inherited DontShowAgainVisible is false.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Dialogues.OrdersAndQuotes
{
    /// <summary>
    /// Interaction logic for InvoiceWarning.xaml
    /// </summary>
    public partial class InvoiceWarning : BaseDialogue
    {
        public InvoiceWarning()
        {
            InitializeComponent();
            if (!DontShowAgainVisible)
            {
                cbDontShowAgain.Visibility = Visibility.Collapsed;
            }
        }
    }
}
