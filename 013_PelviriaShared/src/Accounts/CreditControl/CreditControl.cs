using System;

namespace Pelviria.Shared.Accounts.CreditControl
{
    /// <summary>
    /// Static class containing an enum detailing credit control actions
    /// </summary>
    public static class CreditControl
    {
        /// <summary>
        /// Enum containing available actions to apply for credit control
        /// </summary>
        public enum Actions
        {
            /// <summary>
            /// The values rise with how strictly payment is restricted, from allowing all payments
            /// to preventing all.
            /// </summary>
            NoWarningAllowAllPayments = 1,
            WarnAllowAllPaymentOptions = 2,
            WarnPreventOnAccountPayment = 3,
            WarnPreventAllPaymentOptions = 4
        }
    }
}
