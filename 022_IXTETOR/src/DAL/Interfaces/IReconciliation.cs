using System.Collections.Generic;
using IXTETOR.db;

namespace IXTETOR.DAL.Interfaces
{
    /// <summary>
    /// Data-access contract for bank reconciliations.
    /// </summary>
    public interface IReconciliation
    {
        List<Reconciliation> GetReconciliations();
        int Add(Reconciliation reconciliation);
        Reconciliation Get(int reconciliationId);
        void Update(Reconciliation reconciliation);
        void Delete(int reconciliationId);
        int AddOrUpdate(Reconciliation reconciliation);
        /// <summary>
        /// Lets callers find out whether an account already has a reconciliation in progress.
        /// </summary>
        bool InProgressReconciliationExists(int accountId);
    }
}
