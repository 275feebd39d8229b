/*
 * Declares creation of interest and bank-fee payments against an account, each returning a
 * nullable payment id. It also declares updates to those payments by id and cancellation of the
 * interest and fees tied to a reconciliation.
 */
using System;

namespace Pelviria.Pro.WPF.Classes.Finance
{
    public interface IReconciliationInterestAndFeesHandler
    {
        int? CreateInterestPayment(int accountId, decimal amount, DateTime paymentDate);
        int? CreateBankFeesPayment(int accountId, decimal amount, DateTime paymentDate);
        void UpdateInterest(int paymentId, decimal amount, DateTime date);
        void UpdateFees(int paymentId, decimal amount, DateTime date);
        void CancelInterestAndFees(int reconciliationId);
    }
}
