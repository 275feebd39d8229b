/*
 * Contract for listing payment accounts in raw or human-readable form, fetching one account or its
 * name by id, and adding or updating one.
 */
using IXTETOR.db;
using static Pelviria.Shared.Feedback;
using System.Collections.Generic;


namespace IXTETOR.DAL.Interfaces
{
    public interface IAccounts
    {
        List<PaymentAccountHumanType> HumanReadablePaymentAccountsList();
        List<PaymentAccount> PaymentAccountsList();

        PaymentAccount Account(int paymentAccountId);
        int AddOrUpdate(PaymentAccount account);

        string AccountName(int accountId);
    }

   
}
