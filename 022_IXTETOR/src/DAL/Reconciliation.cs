/*
 * Stores and reads reconciliation records through the context Ctx, using the same add,
 * copy-onto-loaded-row and save steps as the payment code. It also answers whether an account
 * still has an unfinished reconciliation. Every failure is rethrown as the result of
 * Exceptions.TranslatedException.
 */
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR.DAL
{
    public class Reconciliation : DalBase, IReconciliation
    {
        public int Add(db.Reconciliation reconciliation)
        {
            try
            {
                Ctx.AddToReconciliations(reconciliation);
                Ctx.SaveChanges();
                // The id is read from the added object after SaveChanges.
                return reconciliation.ReconciliationId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void Delete(int reconciliationId)
        {
            try
            {
                // EnableChangeTracking is called before the row is loaded, and the first row with
                // the id is deleted on the following save.
                this.EnableChangeTracking();

                var reconciliation = Ctx.Reconciliations.Where(x => x.ReconciliationId == reconciliationId).FirstOrDefault();
                Ctx.DeleteObject(reconciliation);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddOrUpdate(db.Reconciliation reconciliation)
        {
            try
            {
                // An id of 0 inserts the caller's object. Any other id loads the stored row,
                // passes it with the incoming object to CopyEntity and marks the loaded row
                // updated.
                if (reconciliation.ReconciliationId == 0)
                {
                    Ctx.AddToReconciliations(reconciliation);
                }
                else
                {
                    this.EnableChangeTracking();

                    var existing = Ctx.Reconciliations.Where(x => x.ReconciliationId == reconciliation.ReconciliationId).FirstOrDefault();
                    CopyEntity(reconciliation, existing);
                    Ctx.UpdateObject(existing);
                }

                Ctx.SaveChanges();
                return reconciliation.ReconciliationId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public db.Reconciliation Get(int reconciliationId)
        {
            try
            {
                return Ctx.Reconciliations.Where(x => x.ReconciliationId == reconciliationId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<db.Reconciliation> GetReconciliations()
        {
            try
            {
                // Returns all reconciliations, unfiltered and in whatever order the query returns
                // them.
                return Ctx.Reconciliations.ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void Update(db.Reconciliation reconciliation)
        {
            try
            {
                // Unlike AddOrUpdate, this detaches the caller's own instance, re-attaches it to
                // the Reconciliations set and marks it updated, so its values as they stand are
                // sent without loading the stored row.
                Ctx.Detach(reconciliation);
                Ctx.AttachTo("Reconciliations", reconciliation);
                Ctx.UpdateObject(reconciliation);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool InProgressReconciliationExists(int accountId)
        {
            try
            {
                // A null ReconciliationComplete counts as unfinished, like false, and only true
                // closes a reconciliation. An account with three reconciliations marked true, null
                // and false gives a count of 2 and returns true.
                var count = Ctx.Reconciliations.Where(r => r.PaymentAccountId == accountId 
                                                        && (r.ReconciliationComplete == null || r.ReconciliationComplete == false)).Count();
                return (count > 0);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
