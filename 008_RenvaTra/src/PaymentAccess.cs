/*
 * Entity for one payment row linking an account, a method, a type and a user, with optional
 * reconciliation details; it has no constructor because it owns no collections.
 */
using System;

namespace RenvaTra
{
    public partial class Payment
    {
        public int PaymentId { get; set; }
        public System.DateTime PaymentDate { get; set; }
        public int PaymentAccountId { get; set; }
        public string TransactionRef { get; set; }
        public int PaymentMethodId { get; set; }
        public int UserId { get; set; }
        public Nullable<bool> Reconciled { get; set; }
        public Nullable<System.DateTime> ReconciledDate { get; set; }
        public Nullable<int> PaymentTypeId { get; set; }
        public Nullable<int> OurRef { get; set; }
        public string Comments { get; set; }
        /// <summary>
        /// MoneyIn - MoneyOut gives null when either side is null under C# lifted operators, so
        /// treat null as zero when netting; in 50 and out null then nets to 50.
        /// </summary>
        public Nullable<decimal> MoneyIn { get; set; }
        public Nullable<decimal> MoneyOut { get; set; }
    
        public virtual PaymentAccount PaymentAccount { get; set; }
        public virtual PaymentMethod PaymentMethod { get; set; }
        public virtual PaymentType PaymentType { get; set; }  
    }
}
