namespace Pelviria.PaymentSense
{
    /// <summary>
    /// Unknown is 0, so an unassigned or default value reads as not set rather than a real choice.
    /// </summary>
    public enum CardPaymentChoices
    {
        /// <summary>
        /// Not set
        /// </summary>
        Unknown = 0,
        /// <summary>
        /// pdq
        /// </summary>
        PaymentSensePDQ = 1,
        /// <summary>
        /// external chip and pin device
        /// </summary>
        Other = 2
    }
}
