/*
 * Answers two questions about a payment plan's instalments: whether all of them are invoiced, and
 * what the invoice date of the last one is. A null plan id gives false or null without a data
 * call.
 */
using System;
using IXTETOR;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public class PaymentPlansLogic : IPaymentPlansLogic
    {
        private readonly IInstalments _instalmentsModel;

        public PaymentPlansLogic(IInstalments instalmentsModel)
        {
            _instalmentsModel = instalmentsModel;
        }

        public bool PaymentPlanAllInvoiced(int? paymentPlanId)
        {
            if (paymentPlanId == null) return false;

            var instalments = _instalmentsModel.Get(paymentPlanId.Value);

            foreach (var instalment in instalments)
            {
                // A null Invoiced counts as not invoiced. A plan with no instalments returns true.
                if (instalment.Invoiced != true)
                {
                    return false;
                }
            }

            return true;
        }

        public DateTime? PaymentPlanLastInstalmentInvoiceDate(int? paymentPlanId)
        {
            if (paymentPlanId == null) return null;

            var instalments = _instalmentsModel.Get(paymentPlanId.Value);

            foreach (var instalment in instalments)
            {
                // Returns the DateInvoiced of the first instalment reported as the last, which may
                // be null. Returns null if no instalment qualifies.
                if (_instalmentsModel.IsLastInstalment(instalment.InstalmentId))
                {
                    return instalment.DateInvoiced;
                }
            }

            return null;
        }
    }
}
