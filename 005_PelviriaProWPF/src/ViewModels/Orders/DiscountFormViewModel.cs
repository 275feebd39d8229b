/*
 * Holds the values a discount form edits for one order: a fixed and a percentage order discount, a
 * loyalty-points discount, the customer's available loyalty points value and the order's gross
 * total.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders
{
    public class DiscountFormViewModel
    {
        #region Properties

        public decimal? FixedOrderDiscount { get; set; }
        public decimal? PercentageOrderDiscount { get; set; }
        
        public decimal? LoyaltyPointsDiscountAmount { get; set; }
        public decimal CustomerAvailableLoyaltyPointsValue { get; set; }
        public decimal OrderGrossTotal { get; }

        public bool LoyaltyPointsEnabled { get; }

        public decimal? OriginalLoyaltyPointsDiscountAmount { get; set; }

        #endregion
      
        #region Constructor
        /// <summary>
        /// Leaves the nullable amounts null, the gross total at zero and loyalty points disabled,
        /// because those two are get-only and only the other constructor sets them.
        /// </summary>
        public DiscountFormViewModel() { }

        public DiscountFormViewModel(decimal fixedOrderDiscount, decimal percentageOrderDiscount, decimal loyaltyPointsDiscountAmount,
                                    decimal customerAvailableLoyaltyPointsValue, decimal orderGrossTotal, bool loyaltyPointsEnabled)
        {
            // The fixed and loyalty discounts arrive with the opposite sign and are flipped, so an
            // incoming -5.00 becomes 5.00. The percentage is kept as passed.
            FixedOrderDiscount = fixedOrderDiscount * -1;
            PercentageOrderDiscount = percentageOrderDiscount;
            LoyaltyPointsDiscountAmount = loyaltyPointsDiscountAmount * -1;
            // The copy is taken after the sign flip, so it matches the editable loyalty amount at
            // construction and keeps that starting value if the amount is edited later.
            OriginalLoyaltyPointsDiscountAmount = LoyaltyPointsDiscountAmount;
            CustomerAvailableLoyaltyPointsValue = customerAvailableLoyaltyPointsValue;
            OrderGrossTotal = orderGrossTotal;
            LoyaltyPointsEnabled = loyaltyPointsEnabled;
        }

        #endregion
    }
}
