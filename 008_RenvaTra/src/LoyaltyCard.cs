/*
 * Entity recording a loyalty card number, its issue date and the customer number it belongs to.
 */
namespace RenvaTra
{
    using System;
    
    public class LoyaltyCard
    {
        public string LoyaltyCardNo { get; set; }
        public System.DateTime DateIssued { get; set; }
        public int CustomerNo { get; set; }
    }
}
