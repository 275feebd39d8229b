/*
 * Reads and writes payment records through the context Ctx inherited from DalBase. The filtered
 * listing is built as a relative service URI, and its JSON reply is deserialised into view rows.
 * Lookups, inserts, updates and deletes go through the Payments set and SaveChanges. Every method
 * wraps its work in the same try/catch and rethrows whatever Exceptions.TranslatedException
 * returns for the failure.
 */
using IXTETOR.DAL.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR.DAL
{
    public class PaymentsDynamic : DalBase, IPayments
    {
        public List<Payments.PaymentsListView> List(string searchString, string accountName, string paymentMethod, bool? reconciled, bool? reconciling, int? reconciliationId, string purchaseType, string transferType, DateTime startDate, DateTime endDate)
        {
            try
            {
                // Each text filter has null replaced by an empty string before escaping and is
                // then placed between single quotes in the URI, so a missing filter is sent as an
                // empty quoted value.
                searchString = Helpers.EscapeSpecialCharactersUrl(searchString ?? string.Empty);
                accountName = Helpers.EscapeSpecialCharactersUrl(accountName ?? string.Empty);
                paymentMethod = Helpers.EscapeSpecialCharactersUrl(paymentMethod ?? string.Empty);
                purchaseType = Helpers.EscapeSpecialCharactersUrl(purchaseType ?? string.Empty);
                transferType = Helpers.EscapeSpecialCharactersUrl(transferType ?? string.Empty);
                // Nullable flags are sent as 1 or 0, or as nothing after the equals sign when
                // null: reconciled false and reconciling null give Reconciled=0&Reconciling=. Both
                // dates use the pattern yyyy-MM-ddTHH:mm:ss inside a datetime literal.
                // SingleOrDefault throws if the call yields more than one string.
                var json = Ctx.Execute<string>(new Uri(
                    "Payments_List?SearchString='" + searchString 
                    + "'&AccountName='" + accountName 
                    + "'&PaymentMethod='" + paymentMethod 
                    + "'&Reconciled=" + (reconciled == null ? string.Empty : ((bool)reconciled) ? "1" : "0") 
                    + "&Reconciling=" + (reconciling == null ? string.Empty : ((bool)reconciling) ? "1" : "0") 
                    + "&ReconciliationId=" + (reconciliationId == null ? string.Empty : reconciliationId.ToString()) 
                    + "&PurchaseType='" + purchaseType
                    + "'&TransferType='" + transferType 
                    + "'&StartDate=datetime'" + startDate.ToString("yyyy-MM-ddTHH:mm:ss") 
                    + "'&EndDate=datetime'" + endDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'",
                    UriKind.Relative)).SingleOrDefault();
                // If there is no reply string, the method returns null rather than an empty list.
                return json == null ? null : (List<Payments.PaymentsListView>)Helpers.Deserialise(json, typeof(List<Payments.PaymentsListView>));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<db.Payment> GetPaymentsByReconciliationId(int reconciliationId)
        {
            try
            {
                return Ctx.Payments.Where(x => x.ReconciliationId == reconciliationId).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public db.Payment GetPayment(int paymentId)
        {
            try
            {
                return Ctx.Payments.Where(x => x.PaymentId == paymentId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// accountId goes to PaymentAccountId and datePaid to PaymentDate, and VatReturnId is left
        /// unset. The returned PaymentId is read from the new object after SaveChanges.
        /// </summary>
        public int AddPayment(int accountId, string transactionRef, int paymentMethodId, int userId, bool reconciled,
            int paymentTypeId, int ourRef, string comments, decimal moneyIn, decimal moneyOut, bool reconciling, int? reconciliationId, DateTime datePaid)
        {
            try
            {
                var payment = new db.Payment();
                payment.Comments = comments;
                payment.MoneyIn = moneyIn;
                payment.MoneyOut = moneyOut;
                payment.OurRef = ourRef;
                payment.PaymentAccountId = accountId;
                payment.PaymentDate = datePaid;
                payment.PaymentMethodId = paymentMethodId;
                payment.PaymentTypeId = paymentTypeId;
                payment.Reconciled = reconciled;
                payment.ReconciliationId = reconciliationId;
                payment.Reconciling = reconciling;
                payment.UserId = userId;

                Ctx.AddToPayments(payment);
                Ctx.SaveChanges();
                return payment.PaymentId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddOrUpdate(db.Payment payment)
        {
            try
            {
                // An id of 0 marks a new payment. Otherwise the stored row is loaded and
                // CopyEntity is given the incoming payment and that row, and the loaded row, not
                // the caller's object, is marked updated. On both paths the returned id is read
                // from the caller's object.
                if(payment.PaymentId == 0)
                {
                    Ctx.AddToPayments(payment);
                }
                else
                {
                    this.EnableChangeTracking();

                    var existing = Ctx.Payments.Where(x => x.PaymentId == payment.PaymentId).FirstOrDefault();
                    CopyEntity(payment, existing);

                    Ctx.UpdateObject(existing);
                }

                Ctx.SaveChanges();
                return payment.PaymentId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeletePayment(db.Payment payment)
        {
            try
            {
                // Detaching and then attaching the caller's instance to the Payments set lets
                // DeleteObject act on that instance itself, so the row deleted is the one whose
                // key it carries.
                Ctx.Detach(payment);
                Ctx.AttachTo("Payments", payment);
                Ctx.DeleteObject(payment);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public db.Payment FinalPayment(int ourRef)
        {
            try
            {
                // The OurRef filter runs in the query, but the PaymentDate sort happens in memory
                // after ToList, and the last element has the latest date: payments on days 1, 5
                // and 3 give the day-5 one. No match gives null. OrderBy is stable, so among equal
                // dates the one the query returned last wins.
                return Ctx.Payments.Where(x => x.OurRef == ourRef).ToList().OrderBy(x => x.PaymentDate).LastOrDefault();

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);

            }
        }
    }
}
