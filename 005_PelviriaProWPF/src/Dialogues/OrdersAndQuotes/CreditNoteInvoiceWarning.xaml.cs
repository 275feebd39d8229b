/*
 * Code-behind for a warning dialogue: loads its XAML, then collapses the don't-show-again checkbox
 * unless the inherited DontShowAgainVisible flag is true.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Dialogues.OrdersAndQuotes
{
    /// <summary>
    /// Interaction logic for CreditNoteInvoiceWarning.xaml
    /// </summary>
    public partial class CreditNoteInvoiceWarning : BaseDialogue
    {
        public CreditNoteInvoiceWarning()
        {
            InitializeComponent();
            if (!DontShowAgainVisible)
            {
                cbDontShowAgain.Visibility = Visibility.Collapsed;
            }
        }
    }
}
