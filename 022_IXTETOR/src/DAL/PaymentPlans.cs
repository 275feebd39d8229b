/*
 * Adds or updates, reads and deletes payment plans through the Ctx context inherited from DalBase,
 * saving after each change. Each method catches any exception and rethrows what
 * Exceptions.TranslatedException returns for it.
 */
using System;
using System.Linq;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

namespace IXTETOR.DAL
{
    public class PaymentPlans : DalBase, IPaymentPlans
    {
        public int AddOrUpdate(PaymentPlan paymentPlan)
        {
            try
            {
                // An id of zero marks a plan that is not yet stored, so it is added as new; any
                // other id updates the stored row with that id.
                if (paymentPlan.PaymentPlanId == 0)
                {
                    //new one
                    Ctx.AddToPaymentPlans(paymentPlan);
                }
                else
                {
                    // Tracking is enabled before the stored row is loaded, so that the loaded
                    // entity can be changed and saved.
                    EnableChangeTracking();
                    var fromDb = Ctx.PaymentPlans.Where(x => x.PaymentPlanId == paymentPlan.PaymentPlanId).FirstOrDefault();

                    // Values flow from the passed plan onto the loaded one, and that loaded entity
                    // is the one marked as updated.
                    CopyEntity(paymentPlan, fromDb);

                    Ctx.UpdateObject(fromDb);
                }
                Ctx.SaveChanges();
                // The id is read from the passed object after saving, in both branches.
                return paymentPlan.PaymentPlanId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public PaymentPlan Get(int paymentPlanId)
        {
            try
            {
                return Ctx.PaymentPlans.Where(x => x.PaymentPlanId == paymentPlanId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void Delete(int paymentPlanId)
        {
            try
            {
                // The row is loaded first because DeleteObject works on an entity instance, not on
                // an id.
                EnableChangeTracking();

                //load the entity from the server
                var paymentPlan = Ctx.PaymentPlans.Where(x => x.PaymentPlanId == paymentPlanId).FirstOrDefault();

                Ctx.DeleteObject(paymentPlan);

                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
