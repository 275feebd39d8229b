namespace IXTETOR
{
    /// <summary>
    /// Fixed ids of lookup rows (payment types and methods) and the tax calculation modes.
    /// </summary>
    public static class Enums
    {
        /// <summary>
        /// Payments.PaymentTypeId: 1 order (customer) payment, 2 supplier payment, 3 transfer.
        /// </summary>
        public enum PaymentTypes
        {
            OrderPayment = 1,
            Supplier = 2,
            Transfer = 3
        }

        /// <summary>
        /// Orders.TaxCalculationMethod, as Config.Finance.TaxcalculationModes numbers them.
        /// </summary>
        public enum CalculationModes
        {
            TAX_PER_ITEM_MARGIN_PER_ITEM = 0,
            TAX_PER_LINE_MARGIN_PER_LINE = 1
        }

        public static class Payment
        {
            public enum PaymentTypeLookup
            {
                CustomerPayment = 1,
                SupplierPayment = 2,
                BankTransfer = 3
            }

            public enum PaymentMethodLookup
            {
                Cash = 1,
                Cheque = 2,
                InternalAccountTransfer = 3,
                Card = 7,
                Other = 8
            }
        }
    }
}
