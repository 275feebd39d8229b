/*
 * Contract for adding or updating, reading and deleting payment plans by id.
 */
using IXTETOR.db;

namespace IXTETOR.DAL.Interfaces
{
    public interface IPaymentPlans
    {
        int AddOrUpdate(PaymentPlan paymentPlan);
        PaymentPlan Get(int paymentPlanId);
        void Delete(int paymentPlanId);
   }
}
