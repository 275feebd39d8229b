/*
 * Adds reconciliation lookups to the generic adapter. They return the payment account by id and
 * the nullable interest-order customer number and fee-purchase supplier id for that account. A
 * further check reports whether an in-progress reconciliation exists for an account.
 */
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces
{
    public interface IReconciliationNewEditViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        PaymentAccount GetPaymentAccount(int paymentAccountId);
        int? AccountInterestOrderCustomerNo(int paymentAccountId);
        int? AccountFeesPurchaseSupplierId(int paymentAccountId);
        bool InProgressReconciliationExists(int accountId);
    }
}
