/*
 * Describes one computer as a plain record: name, licence key, till flags and date, two
 * payment-account references and two child collections.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    
    public class Computer
    {
        /// <summary>
        /// Both collections start empty rather than null, so a new object can be enumerated or
        /// added to at once; the public setters can still replace them.
        /// </summary>
        public Computer()
        {
            this.ReportsComputersPrinters = new HashSet<ReportsComputersPrinter>();
            this.TillPaymentAccountRoutings = new HashSet<TillPaymentAccountRouting>();
        }
    
        public int ComputerId { get; set; }
        public string ComputerName { get; set; }
        public string Description { get; set; }
        public string LicenseKey { get; set; }
        /// <summary>
        /// IsTill and Active are nullable, so null is a third state distinct from false.
        /// </summary>
        public Nullable<bool> IsTill { get; set; }
        public Nullable<int> TillDestinationAccountId { get; set; }
        public Nullable<int> TillFloatAccountId { get; set; }
        public Nullable<System.DateTime> TillLastCashedUpDate { get; set; }
        public string PostcodeLookupPIN { get; set; }
        public Nullable<bool> Active { get; set; }
    
        public virtual PaymentAccount TillFloatAccount { get; set; }
        public virtual PaymentAccount TillDestinationAccount { get; set; }
        public virtual ICollection<ReportsComputersPrinter> ReportsComputersPrinters { get; set; }
        public virtual ICollection<TillPaymentAccountRouting> TillPaymentAccountRoutings { get; set; }
    }
}
