/*
 * Plain entity for a payment transfer: an id, a description and a transfer date.
 */
using System;

namespace RenvaTra
{
    public partial class PaymentTransfer
    { 
        public int PaymentTransfersId { get; set; }
        public string Description { get; set; }
        public System.DateTime TransferDate { get; set; }
    }
}
