/*
 * Contract for a totaliser that collects items and reports net, tax and gross totals, where
 * ignoreDiscounts defaults to true, along with the loyalty points discount parts of each total.
 */
namespace IXTETOR
{
    public interface ITotaliser
    {
        Config.Finance.TaxcalculationModes TaxcalculationMode { get; set; }

        void AddItem(Orders.Totaliser.GenericItem item);

        decimal LoyaltyPointsDiscountGrossTotal();
        decimal LoyaltyPointsDiscountTaxTotal();
        decimal GrossTotal(bool ignoreDiscounts = true);

        decimal LoyaltyPointsDiscountNetTotal();
        decimal NetTotal(bool ignoreDiscounts = true);

        decimal TaxTotal(bool ignoreDiscounts = true);
    }
}
