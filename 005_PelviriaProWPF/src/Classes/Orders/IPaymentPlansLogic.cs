/*
 * Answers, for a nullable payment plan id, whether all instalments are invoiced and what the last
 * instalment invoice date is, which may be null.
 */
using System;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public interface IPaymentPlansLogic
    {
        bool PaymentPlanAllInvoiced(int? paymentPlanId);
        DateTime? PaymentPlanLastInstalmentInvoiceDate(int? paymentPlanId);
    }
}
