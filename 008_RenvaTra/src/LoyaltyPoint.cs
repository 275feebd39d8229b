/*
 * Entity recording a customer's points and redeemed amounts as doubles, with creation and expiry
 * dates.
 */
namespace RenvaTra
{
    using System;
    
    public class LoyaltyPoint
    {
        public int LoyaltyPointsId { get; set; }
        public int CustomerNo { get; set; }
        public double Points { get; set; }
        public double Redeemed { get; set; }
        public System.DateTime CreationDate { get; set; }
        public System.DateTime ExpiryDate { get; set; }
    }
}
