/*
 * Turns the instalments of one payment plan into a dictionary keyed by instalment id, with the
 * description as the value. A null plan id yields an empty dictionary without a data call.
 */
using System.Collections.Generic;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Finance
{
    public class PaymentPlansMenuGetter : IPaymentPlansMenuGetter
    {
        private readonly IOrdersDynamic _ordersModel;
        private readonly IInstalments _instalmentsModel;

        public PaymentPlansMenuGetter(IOrdersDynamic ordersModel, IInstalments instalmentsModel)
        {
            _ordersModel = ordersModel;
            _instalmentsModel = instalmentsModel;
        }

        public Dictionary<int, string> GetInstalments(int? paymentPlanId)
        {
            var instalments = new Dictionary<int, string>();

            if (paymentPlanId == null)
            {
                return instalments;
            }

            var results = _instalmentsModel.Get(paymentPlanId.Value);

            foreach (var instalment in results)
            {
                // Dictionary.Add throws if two instalments share an id.
                instalments.Add(instalment.InstalmentId, instalment.Description);
            }

            return instalments;
        }
    }
}
