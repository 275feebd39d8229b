/*
 * Carries one item listed on a VAT return, with its reference, type, date, net and VAT amounts,
 * box number and reconciled flag.
 */
using System;

namespace IXTETOR.Data
{
    public class VatReturnItem
    {
        public int EntityId { get; set; }
        public string OurRef { get; set; }
        public string Type { get; set; }
        public string SubType { get; set; }
        public string Comments { get; set; }
        public DateTime Date { get; set; }
        /// <summary>
        /// Net and Vat are nullable, so an item can lack either amount.
        /// </summary>
        public decimal? Net { get; set; }
        public decimal? Vat { get; set; }
        public int VatBoxNumber { get; set; }
        public bool Reconciled { get; set; }
    }
}
