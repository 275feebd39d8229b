/*
 * Declares the reconciliation contract: list, get, add, update, delete and add-or-update of
 * records, plus a check for an in-progress reconciliation on an account.
 */
using System.Collections.Generic;
using IXTETOR.db;

namespace IXTETOR.DAL.Interfaces
{
    public interface IReconciliation
    {
        List<db.Reconciliation> GetReconciliations();
        int Add(db.Reconciliation reconciliation);
        db.Reconciliation Get(int reconciliationId);
        void Update(db.Reconciliation reconciliation);
        void Delete(int reconciliationId);
        int AddOrUpdate(db.Reconciliation reconciliation);
        bool InProgressReconciliationExists(int accountId);
    }
}
