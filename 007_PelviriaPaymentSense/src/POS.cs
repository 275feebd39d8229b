/*
 * Opens a modal card-payment chooser dialog and returns the choice it holds once closed.
 */
using Pelviria.PaymentSense.UI;

namespace Pelviria.PaymentSense
{
    public class POS
    {
        public CardPaymentMethodChooser.CardPaymentChoices GetUserChoice()
        {
            var chooser = new CardPaymentMethodChooser();
            chooser.ShowDialog();
            return chooser.CardPaymentChoice;
        }
    }
}
