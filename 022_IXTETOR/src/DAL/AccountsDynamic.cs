using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Data.Services.Client;
using System.Linq;

namespace IXTETOR.DAL
{
    public class AccountsDynamic : DalBase, IAccounts
    {
        public List<PaymentAccountHumanType> HumanReadablePaymentAccountsList()
        {
            try
            {
                return
                     Ctx.PaymentAccountHumanTypes
                        .Select(ph => ph)
                        .ToList();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<PaymentAccount> PaymentAccountsList()
        {
            try
            {
                return
                    Ctx.PaymentAccounts
                    .OrderBy(pa => pa.Description)
                    .ToList();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public PaymentAccount Account(int paymentAccountId)
        {
            try
            {
                return
                    Ctx.PaymentAccounts
                     .Where(pa => pa.PaymentAccountId == paymentAccountId)
                     .FirstOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddOrUpdate(PaymentAccount account)
        {
            try
            {
                if (account.PaymentAccountId == 0)
                {
                    Ctx.AddToPaymentAccounts(account);
                }
                else
                {
                    this.EnableChangeTracking();

                    var updAccount =
                                Ctx.PaymentAccounts
                                    .Where(x => x.PaymentAccountId == account.PaymentAccountId)
                                    .FirstOrDefault();

                    this.CopyEntity(account, updAccount);

                    Ctx.UpdateObject(updAccount);
                }
                Ctx.SaveChanges();

                return account.PaymentAccountId;
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public string AccountName(int accountId)
        {
            try
            {
                var account = this.Account(accountId);

                return account.Description;
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
