/*
 * Reads and writes payments, payment accounts, payment methods and method types, payment terms and
 * transfers through a PelviriaEntities context, and rethrows any caught exception as
 * Exceptions.TranslatedException. Each method takes an optional context and opens one from
 * RenvaTraConnector.ContextWithTracking when none is given, so a caller that passes one shared
 * context keeps loads and saves on the same tracked entities. Grid edits arrive as DataTables and
 * are sent by row state to the Add, Delete and Update methods. Several lists, balances and
 * summaries come from server operations called by relative URI, whose single string result is
 * deserialised into the nested view classes. A transfer is stored as a PaymentTransfer plus two
 * Transfer-type payments whose OurRef holds its id, and deleting either payment by id removes
 * both.
 */
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Services.Client;
using System.Globalization;
using System.Linq;
using System.Net.Http;
using System.Runtime.Serialization.Json;
using System.Web;
using System.Xml.Serialization;

namespace IXTETOR
{
  /// <summary>
  /// The nested static classes group accounts, methods, terms and transfers. The PaymentType enum
  /// at the end supplies the PaymentTypeId values that the queries and deletes here filter on.
  /// </summary>
  public static class Payments
  {
    #region CRUD
    /// <summary>
    /// Returns the first payment with this id, or null when there is none. Update and the Delete
    /// overloads change or delete the returned object through the same ctx, so the context that
    /// loaded it must be the one passed on to them.
    /// </summary>
    public static Payment Payment(int PaymentId, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        return ctx.Payments.Where(p => p.PaymentId == PaymentId).FirstOrDefault();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// True when at least one reconciliation names this payment as its interest payment.
    /// FirstOrDefault compared with null is an existence test that fetches at most one row.
    /// </summary>
    public static bool IsPaymentRelatedToReconciliationInterest(int paymentId, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        return ctx.Reconciliations.Where(x => x.InterestPaymentId == paymentId).FirstOrDefault() != null;
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Same existence test as the interest check, but against the reconciliation's bank fees
    /// payment id.
    /// </summary>
    public static bool IsPaymentRelatedToReconciliationFees(int paymentId, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        return ctx.Reconciliations.Where(x => x.BankFeesPaymentId == paymentId).FirstOrDefault() != null;
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Queues the entity and saves at once. It returns the same instance it was given, and callers
    /// such as Update(DataTable) and Transfers.Transfer read PaymentId from that returned object.
    /// </summary>
    public static Payment Add(Payment Payment, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        ctx.AddToPayments(Payment);
        ctx.SaveChanges();
        return Payment;
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// The view rows are not entities, so each one is reloaded by PaymentId in ctx before it is
    /// handed to DeleteObject.
    /// </summary>
    public static void Delete(List<PaymentsReceivedListView> Payments, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        Payment Payment;
        foreach (PaymentsReceivedListView p in Payments)
        {
          Payment = IXTETOR.Payments.Payment(p.PaymentId, ctx);
          // This skip rule is shared by the non-transfer deletes. Reconciled true with Reconciling
          // false or null is kept. Reconciled true with Reconciling true is deleted. Reconciled
          // false or null is deleted whatever Reconciling holds.
          if (Payment.Reconciled == true && Payment.Reconciling != true)
          {
            continue;
          }
          // A payment tied to a VAT return is silently kept and no error is raised, so the caller
          // cannot tell which rows were left.
          if (!Payment.VatReturnId.HasValue)
          {
            ctx.DeleteObject(Payment);
            // SaveChanges runs inside the loop, so each deletion is committed before the next row.
            // An exception partway through leaves the earlier rows deleted.
            ctx.SaveChanges();
          }
        }
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Unlike Delete(int), this applies neither the reconciliation check nor the VAT return check.
    /// The object goes straight to DeleteObject on ctx.
    /// </summary>
    public static void Delete(Payment Payment, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        ctx.DeleteObject(Payment);
        ctx.SaveChanges();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// A missing id returns quietly. Transfer payments are deleted as a pair found through the
    /// server search. All other types are deleted singly, subject to the reconciliation and VAT
    /// return checks.
    /// </summary>
    public static void Delete(int PaymentId, PelviriaEntities ctx = null)
    {
      try
      {
        Payment payment;
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        payment = Payment(PaymentId, ctx);
        if (payment == null) { return; }

        // Transfers.Transfer writes two Transfer-type payments that share OurRef =
        // PaymentTransfersId, so this branch looks up both legs instead of deleting one alone.
        if (payment.PaymentTypeId == (int)PaymentType.Transfer)
        {
          if (!Helpers.IsDBNull(payment.OurRef))
          {
            // Searches the Payments_List operation with OurRef as the search text and "TRANSFERS"
            // as both purchase and transfer type, over a window from 99 years before now to 99
            // years after, which is wide enough to catch any realistic date. The ?? -1 supplies a
            // value to ToString only when OurRef is null.
            List<PaymentsListView> PaymentList = List((payment.OurRef ?? -1).ToString(), null, null, null, null, "TRANSFERS", "TRANSFERS", DateTime.Now.AddYears(-99), DateTime.Now.AddYears(99));
            if (PaymentList == null)
            {
              return;
            }
            // Only an exact count of two is deleted. One leg alone, or more than two rows sharing
            // the reference, falls through and nothing is removed.
            if (PaymentList.Count == 2)
            {
              Payment p1 = Payment(PaymentList[0].PaymentId, ctx);
              Payment p2 = Payment(PaymentList[1].PaymentId, ctx);
              // If either leg is reconciled and not mid-reconciliation, neither is deleted, so the
              // pair stays balanced. Both DeleteObject calls are queued before a single
              // SaveChanges sends them.
              if (p1.Reconciled == true && p1.Reconciling != true)
              {
                return;
              }
              if (p2.Reconciled == true && p2.Reconciling != true)
              {
                return;
              }
              ctx.DeleteObject(p1);
              ctx.DeleteObject(p2);
              ctx.SaveChanges();
            }
          }
        }
        else
        {
          // Same rule as the list deletes: a reconciled payment not mid-reconciliation is kept,
          // and so is one linked to a VAT return.
          if (payment.Reconciled == true && payment.Reconciling != true)
          {
            return;
          }
          if (payment.VatReturnId.HasValue)
          {
            return;
          }
          ctx.DeleteObject(payment);
          ctx.SaveChanges();
        }
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Removes every payment of one type for one reference, such as all payments against one order
    /// or purchase. The reconciliation and VAT return skip rules are the same as in the list
    /// overload, and each deletion is saved on its own.
    /// </summary>
    public static void Delete(int ourRef, int paymentTypeId, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        // With an int type id this call resolves to the List(int, int, ctx) overload.
        List<Payment> payments = Payments.List(ourRef, paymentTypeId, ctx);
        foreach (Payment Payment in payments)
        {
          if (Payment.Reconciled == true && Payment.Reconciling != true)
          {
            continue;
          }
          if (!Payment.VatReturnId.HasValue)
          {
            ctx.DeleteObject(Payment);
            ctx.SaveChanges();
          }
        }
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Loads the whole Payments set with no filter. Select(p =&gt; p) leaves the query unchanged.
    /// </summary>
    public static List<Payment> List(PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        return ctx.Payments.Select(p => p).ToList();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Differs from the int overload only in taking the enum, which is cast to its int value for
    /// the comparison.
    /// </summary>
    public static List<Payment> List(int OurRef, PaymentType PaymentType, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        return ctx.Payments.Where(p => p.OurRef == OurRef && p.PaymentTypeId == (int)PaymentType).ToList();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Filters on reference and raw type id. Count(int, int) uses the same filter but returns only
    /// the number of rows.
    /// </summary>
    public static List<Payment> List(int OurRef, int PaymentTypeId, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        return ctx.Payments.Where(p => p.OurRef == OurRef && p.PaymentTypeId == PaymentTypeId).ToList();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Copies fields onto the payment loaded in ctx rather than attaching the caller's object. The
    /// four reconciliation and VAT fields and the two account and method ids are copied whatever
    /// they hold, including null. The other fields are copied only when Helpers.IsNull reports a
    /// value, so an empty value there leaves the stored value in place.
    /// </summary>
    public static void Update(Payment Payment, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        // An id that matches no payment leaves originalPayment null, so the assignments below
        // throw and the exception is translated.
        var originalPayment = Payments.Payment(Payment.PaymentId, ctx);
        originalPayment.Reconciled = Payment.Reconciled;
        originalPayment.Reconciling = Payment.Reconciling;
        originalPayment.ReconciliationId = Payment.ReconciliationId;
        originalPayment.VatReturnId = Payment.VatReturnId;
        if (!Helpers.IsNull(Payment.PaymentDate)) { originalPayment.PaymentDate = Payment.PaymentDate; }
        if (!Helpers.IsNull(Payment.OurRef)) { originalPayment.OurRef = Payment.OurRef; }
        if (!Helpers.IsNull(Payment.Comments)) { originalPayment.Comments = Payment.Comments; }
        if (!Helpers.IsNull(Payment.MoneyIn)) { originalPayment.MoneyIn = Payment.MoneyIn; }
        if (!Helpers.IsNull(Payment.MoneyOut)) { originalPayment.MoneyOut = Payment.MoneyOut; }
        if (!Helpers.IsNull(Payment.TransactionRef)) { originalPayment.TransactionRef = Payment.TransactionRef; }
        if (!Helpers.IsNull(Payment.UserId)) { originalPayment.UserId = Payment.UserId; }
        if (!Helpers.IsNull(Payment.Comments)) { originalPayment.Comments = Payment.Comments; }
        if (!Helpers.IsNull(Payment.PaymentTypeId)) { originalPayment.PaymentTypeId = Payment.PaymentTypeId; }
        originalPayment.PaymentAccountId = Payment.PaymentAccountId;
        originalPayment.PaymentMethodId = Payment.PaymentMethodId;
        // UpdateObject marks the loaded entity as modified so that SaveChanges sends it.
        ctx.UpdateObject(originalPayment);
        ctx.SaveChanges();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Each changed row is sent by its RowState: Added rows are inserted, Deleted rows go through
    /// Delete(int), and other changed rows are updated. Row states are left as they are at the end,
    /// because this overload does not call AcceptChanges the way the account and term versions do.
    /// </summary>
    public static void Update(DataTable Payments, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        Payment Payment;
        foreach (DataRow dr in Payments.Rows)
        {
          // Unchanged rows cost no server call.
          if (dr.RowState == DataRowState.Unchanged)
          {
            continue;
          }
          // The fresh Payment is filled only in the Added branch. Helpers.PropName(() =>
          // Payment.X) takes the column name from the property, so the table's columns must be
          // named like the entity's properties.
          Payment = new Payment();
          switch (dr.RowState)
          {
            case DataRowState.Added:
              // PaymentDate, PaymentAccountId and PaymentMethodId are cast without a DBNull check,
              // so these cells must hold values. DBNull in any of them throws
              // InvalidCastException. Every other column is optional.
              Payment.PaymentDate = (DateTime)dr[Helpers.PropName(() => Payment.PaymentDate)];
              Payment.PaymentAccountId = (int)dr[Helpers.PropName(() => Payment.PaymentAccountId)];
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.TransactionRef)])) { Payment.TransactionRef = (string)dr[Helpers.PropName(() => Payment.TransactionRef)]; }
              Payment.PaymentMethodId = (int)dr[Helpers.PropName(() => Payment.PaymentMethodId)];
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.UserId)])) { Payment.UserId = (int)dr[Helpers.PropName(() => Payment.UserId)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.Reconciled)])) { Payment.Reconciled = (bool)dr[Helpers.PropName(() => Payment.Reconciled)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.VatReturnId)])) { Payment.VatReturnId = (int)dr[Helpers.PropName(() => Payment.VatReturnId)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.PaymentTypeId)])) { Payment.PaymentTypeId = (int)dr[Helpers.PropName(() => Payment.PaymentTypeId)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.OurRef)])) { Payment.OurRef = (int)dr[Helpers.PropName(() => Payment.OurRef)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.Comments)])) { Payment.Comments = (string)dr[Helpers.PropName(() => Payment.Comments)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.MoneyIn)])) { Payment.MoneyIn = (decimal)dr[Helpers.PropName(() => Payment.MoneyIn)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.MoneyOut)])) { Payment.MoneyOut = (decimal)dr[Helpers.PropName(() => Payment.MoneyOut)]; }
              // Add is called without ctx, so the insert runs on its own new context. The value
              // written back to the row is the PaymentId of the Payment returned by Add.
              dr[Helpers.PropName(() => Payment.PaymentId)] = Add(Payment).PaymentId;
              break;

            case DataRowState.Deleted:
              // A deleted row's current values cannot be read, so the id is taken from the
              // Original version. Delete(int) then applies the transfer pairing and the
              // reconciliation and VAT return rules, on its own context.
              Delete((int)dr[Helpers.PropName(() => Payment.PaymentId), DataRowVersion.Original]);
              break;

            // Reached by Modified rows. The payment is loaded in ctx, overwritten from the row,
            // and then passed to Update, which loads by id in the same ctx and copies the fields
            // again.
            default:
              Payment = IXTETOR.Payments.Payment((int)dr[Helpers.PropName(() => Payment.PaymentId)], ctx);
              // Unlike the Added branch, the date goes through ToString and DateTime.Parse. This
              // accepts a cell holding either a DateTime or a date string, and both the formatting
              // and the parsing use the current culture.
              Payment.PaymentDate = DateTime.Parse(dr[Helpers.PropName(() => Payment.PaymentDate)].ToString());
              Payment.PaymentAccountId = (int)dr[Helpers.PropName(() => Payment.PaymentAccountId)];
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.TransactionRef)])) { Payment.TransactionRef = (string)dr[Helpers.PropName(() => Payment.TransactionRef)]; }
              Payment.PaymentMethodId = (int)dr[Helpers.PropName(() => Payment.PaymentMethodId)];
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.VatReturnId)])) { Payment.VatReturnId = (int)dr[Helpers.PropName(() => Payment.VatReturnId)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.UserId)])) { Payment.UserId = (int)dr[Helpers.PropName(() => Payment.UserId)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.Reconciled)])) { Payment.Reconciled = (bool)dr[Helpers.PropName(() => Payment.Reconciled)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.PaymentTypeId)])) { Payment.PaymentTypeId = (int)dr[Helpers.PropName(() => Payment.PaymentTypeId)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.OurRef)])) { Payment.OurRef = (int)dr[Helpers.PropName(() => Payment.OurRef)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.Comments)])) { Payment.Comments = (string)dr[Helpers.PropName(() => Payment.Comments)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.MoneyIn)])) { Payment.MoneyIn = (decimal)dr[Helpers.PropName(() => Payment.MoneyIn)]; }
              if (!Helpers.IsDBNull(dr[Helpers.PropName(() => Payment.MoneyOut)])) { Payment.MoneyOut = (decimal)dr[Helpers.PropName(() => Payment.MoneyOut)]; }
              Update(Payment, ctx);
              break;
          }
        }
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }
    #endregion

    #region " Queries "

    /// <summary>
    /// Payments of one type for one reference, newest first, with names looked up. MoneyTotalOrder
    /// is MoneyIn minus MoneyOut and MoneyTotalPurchase is its negation, each rounded to 2 places
    /// away from zero. For example, MoneyIn 10.005 with MoneyOut null gives 10.01 and -10.01, and
    /// MoneyIn null with MoneyOut 25.50 gives -25.50 and 25.50.
    /// </summary>
    public static List<PaymentsReceivedListView> PaymentsReceivedList(int OurRef, PaymentType PaymentType, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        // The first ToList runs the filter and the ordering on the server. Each later Select runs
        // in memory and makes one lookup per row without ctx, so 20 payments cost 60 extra
        // queries. A null method type id becomes -1, Type then returns null, and PaymentMethodType
        // ends up as an empty string.
        return ctx.Payments.Where(p => p.OurRef == OurRef && p.PaymentTypeId == (int)PaymentType).OrderByDescending(p => p.PaymentDate).ToList().Select(r => new { r, payment_method = Methods.Method(r.PaymentMethodId) }).ToList().Select(d => new { d, payment_method_type = Methods.Types.Type(d.payment_method.PaymentMethodTypeId ?? -1) }).ToList().Select(d => new { d, account = Accounts.Account(d.d.r.PaymentAccountId) }).ToList().Select(d => new PaymentsReceivedListView
        {
          PaymentId = d.d.d.r.PaymentId,
          PaymentDate = d.d.d.r.PaymentDate,
          PaymentAccountId = d.d.d.r.PaymentAccountId,
          AccountDescription = d.account.Description,
          MoneyIn = d.d.d.r.MoneyIn,
          MoneyOut = d.d.d.r.MoneyOut,
          MoneyTotalOrder = Math.Round((d.d.d.r.MoneyIn ?? 0.00M) + (d.d.d.r.MoneyOut ?? 0.00M) * -1, 2, MidpointRounding.AwayFromZero),
          MoneyTotalPurchase = Math.Round((d.d.d.r.MoneyIn ?? 0.00M) * -1 + (d.d.d.r.MoneyOut ?? 0.00M), 2, MidpointRounding.AwayFromZero),
          PaymentMethodId = d.d.d.r.PaymentMethodId,
          PaymentMethod = d.d.d.payment_method.Description,
          PaymentMethodType = d.d.payment_method_type == null ? string.Empty : d.d.payment_method_type.Description,
          Comments = d.d.d.r.Comments,
          TransactionRef = d.d.d.r.TransactionRef
        }).ToList();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Row shape filled by Helpers.Deserialise from the Payments_List result. MoneyIn and MoneyOut
    /// are non-nullable here, unlike in PaymentsReceivedListView.
    /// </summary>
    public class PaymentsListView
    {
      public int PaymentId { get; set; }
      public bool Reconciled { get; set; }
      public DateTime PaymentDate { get; set; }
      public int OurRef { get; set; }
      public string Comments { get; set; }
      public string Account { get; set; }
      public decimal MoneyIn { get; set; }
      public decimal MoneyOut { get; set; }
      public decimal Tax { get; set; }
      public string TransactionRef { get; set; }
      public string PaymentMethod { get; set; }
      public int UserId { get; set; }
      public string PurchaseType { get; set; }
      public string Description { get; set; }
      public int PaymentTypeId { get; set; }
      public int PaymentAccountId { get; set; }
      public int PaymentMethodId { get; set; }
      public DateTime? ReconciledDate { get; set; }
      public DateTime? InvoiceDate { get; set; }
      public bool? Reconciling { get; set; }
      public int? ReconciliationId { get; set; }
      public int? VatReturnId { get; set; }
    }

    /// <summary>
    /// Server-side payment search. Strings are escaped and single-quoted, the two nullable flags
    /// act as optional filters, and both date bounds are always sent. Returns null when the
    /// operation returns nothing.
    /// </summary>
    public static List<PaymentsListView> List(string SearchString, string AccountName, string PaymentMethod, bool? Reconciled, bool? reconciling,
                                              string PurchaseType, string TransferType, DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
    {
      try
      {
        // Passes 600 to ContextWithTracking, where every other method here passes no argument.
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(600); }
        string ReturnValue;
        string payments_listPayments;
        // Nulls become empty strings before escaping, so every parameter appears in the query even
        // when unused. TransferType gets the same treatment inline a few lines below.
        SearchString = SearchString ?? String.Empty;
        AccountName = AccountName ?? String.Empty;
        PaymentMethod = PaymentMethod ?? String.Empty;
        PurchaseType = PurchaseType ?? String.Empty;
        SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
        AccountName = Helpers.EscapeSpecialCharactersUrl(AccountName);
        PaymentMethod = Helpers.EscapeSpecialCharactersUrl(PaymentMethod);
        PurchaseType = Helpers.EscapeSpecialCharactersUrl(PurchaseType);
        TransferType = Helpers.EscapeSpecialCharactersUrl(TransferType ?? String.Empty);

        // The flags are sent as 1, 0 or an empty value. For example, Reconciled = true with
        // reconciling = null gives "&Reconciled=1&Reconciling=". The dates use the datetime'...'
        // literal form that the service parses.
        payments_listPayments = "Payments_List" +
                                "?SearchString='" + SearchString + "'" +
                                "&AccountName='" + AccountName + "'" +
                                "&PaymentMethod='" + PaymentMethod + "'" +
                                "&Reconciled=" + (Reconciled.HasValue ? (Reconciled.GetValueOrDefault() ? "1" : "0") : String.Empty) +
                                "&Reconciling=" + (reconciling.HasValue ? (reconciling.GetValueOrDefault() ? "1" : "0") : String.Empty) +
                                "&PurchaseType='" + PurchaseType + "'" +
                                "&TransferType='" + TransferType + "'" +
                                "&StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                                "&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'";

        // The whole list comes back as one serialised string. SingleOrDefault gives null for an
        // empty result and throws InvalidOperationException if more than one string is returned.
        ReturnValue = ctx.Execute<string>(new Uri(payments_listPayments, UriKind.Relative)).SingleOrDefault();

        if (ReturnValue == null)
        {
          return null;
        }
        // Uses Helpers.Deserialise, whereas TillTakings and Summary use
        // Helpers.DeserialiseFromJson.
        return (List<PaymentsListView>)Helpers.Deserialise(ReturnValue, typeof(List<PaymentsListView>));
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }

    /// <summary>
    /// Number of payments of one type against a reference. It uses the same filter as List(int,
    /// int), but the server counts the rows and none are loaded.
    /// </summary>
    public static int Count(int PurchaseNo, int PaymentTypeId, PelviriaEntities ctx = null)
    {
      try
      {
        if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
        return ctx.Payments.Where(p => p.OurRef == PurchaseNo && p.PaymentTypeId == PaymentTypeId).Count();
      }
      catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
    }
    #endregion
    #region " Sub Classes "
    /// <summary>
    /// Output of PaymentsReceivedList. MoneyIn and MoneyOut keep their nulls, while the two totals
    /// treat null as zero.
    /// </summary>
    public class PaymentsReceivedListView
    {
      public int PaymentId { get; set; }
      public DateTime PaymentDate { get; set; }
      public int PaymentAccountId { get; set; }
      public string AccountDescription { get; set; }
      public decimal? MoneyIn { get; set; }
      public decimal? MoneyOut { get; set; }
      public decimal MoneyTotalOrder { get; set; }
      public decimal MoneyTotalPurchase { get; set; }
      public int PaymentMethodId { get; set; }
      public string PaymentMethod { get; set; }
      public string PaymentMethodType { get; set; }
      public string Comments { get; set; }
      public string TransactionRef { get; set; }
    }

    #region " Accounts "
    /// <summary>
    /// Payment accounts and till settings. The till methods resolve a computer by name and read its
    /// destination account, float account and last cash-up date.
    /// </summary>
    public static class Accounts
    {
      #region CRUD
      /// <summary>
      /// Returns the account's Description, or an empty string when no account has this id. Account
      /// is called without ctx, so the lookup opens its own context.
      /// </summary>
      public static string Name(int AccountId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          PaymentAccount Account = IXTETOR.Payments.Accounts.Account(AccountId);
          if (Account == null)
          {
            return string.Empty;
          }
          else
          {
            return Account.Description;
          }
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Null both when no computer has this name and when the computer has no cash-up date. Float
      /// replaces null with the company start date.
      /// </summary>
      public static DateTime? LastCashedUpDate(string ComputerName, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          var computer = Computers.Computer(ComputerName);
          if (computer == null)
          {
            return null;
          }
          return computer.TillLastCashedUpDate;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// True when at least one computer is flagged IsTill.
      /// </summary>
      public static bool IsTillAccounts(PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.Computers.Where(c => c.IsTill == true).FirstOrDefault() != null;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// The Payments_TillTakings operation returns a JSON list of takings per payment method type
      /// for the named computer. Null comes back when the server returns nothing.
      /// </summary>
      public static List<TillTakingsSummary> TillTakings(string ComputerName, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          var ReturnValue = ctx.Execute<string>(new Uri("Payments_TillTakings" + "?computerName='" + Helpers.EscapeSpecialCharactersUrl(ComputerName ?? String.Empty) + "'", UriKind.Relative)).SingleOrDefault();
          if (ReturnValue == null)
          {
            return null;
          }
          return (List<TillTakingsSummary>)Helpers.DeserialiseFromJson<List<TillTakingsSummary>>(ReturnValue);
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// One JSON item from Payments_TillTakings. PaymentMethodTypeId carries the values that the
      /// PaymentMethodTypes enum names.
      /// </summary>
      public class TillTakingsSummary
      {
        public int PaymentMethodTypeId { get; set; }
        public decimal Takings { get; set; }
      }

      /// <summary>
      /// Returns 0 when the computer has no till destination account. Both lookups are made without
      /// ctx, so each one opens its own context.
      /// </summary>
      public static decimal Float(string ComputerName, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          DateTime? LastCashedUpDate = IXTETOR.Payments.Accounts.LastCashedUpDate(ComputerName);
          int? TillDestinationAccountId = IXTETOR.Payments.Accounts.TillDestinationAccountId(ComputerName);
          if (TillDestinationAccountId == null)
          {
            return 0;
          }
          if (!LastCashedUpDate.HasValue)
          {
            //If no cashup date is set, then it means all till accounts payments from start of company will be used.
            LastCashedUpDate = DateTime.ParseExact(Config.CompanyStartYear.ToString() + "/01/01 00:00:00", "yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture);
          }
          // Sums MoneyIn minus MoneyOut over Transfer-type payments on the destination account
          // dated strictly after the cut-off. For example, transfers in of 50 and 20 and one out
          // of 10 give 60. A payment dated exactly at the cash-up time is excluded.
          return ctx.Payments.Where(p => p.PaymentAccountId == TillDestinationAccountId &&
                                         p.PaymentDate > LastCashedUpDate &&
                                         p.PaymentTypeId == (int)PaymentType.Transfer).ToList().Sum(x => (x.MoneyIn ?? 0.00M) + (x.MoneyOut ?? 0.00M) * -1);
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Inserts the account, saves at once and returns the same instance, whose PaymentAccountId
      /// Update(DataTable) writes back to the row.
      /// </summary>
      public static PaymentAccount Add(PaymentAccount PaymentAccount, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          ctx.AddToPaymentAccounts(PaymentAccount);
          ctx.SaveChanges();
          return PaymentAccount;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// One JSON item from Payments_Summary: an account with its balance as computed by the
      /// server.
      /// </summary>
      public class SummaryView
      {
        public int PaymentAccountId { get; set; }
        public string AccountDescription { get; set; }
        public decimal Balance { get; set; }
      }

      /// <summary>
      /// Calls the Payments_Summary operation and deserialises its single JSON string. Null comes
      /// back when the operation returns nothing.
      /// </summary>
      public static List<SummaryView> Summary(PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          string ReturnValue;
          string payments_summary;
          payments_summary = "Payments_Summary";
          ReturnValue = ctx.Execute<string>(new Uri(payments_summary, UriKind.Relative)).SingleOrDefault();
          if (ReturnValue == null)
          {
            return null;
          }
          return (List<SummaryView>)Helpers.DeserialiseFromJson<List<SummaryView>>(ReturnValue);
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      public static decimal Balance(int PaymentAccountId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          // The id goes into the query as a bare integer, with no quotes, unlike the string
          // parameters elsewhere.
          var ReturnValue = ctx.Execute<string>(new Uri("Payments_Balance?paymentAccountId=" + PaymentAccountId.ToString(), UriKind.Relative)).SingleOrDefault();
          if (ReturnValue == null)
          {
            return 0;
          }
          // The server returns the balance as a string in the invariant culture. A null result
          // gives 0.
          return Convert.ToDecimal(ReturnValue, CultureInfo.InvariantCulture);
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Takes the first computer whose name matches. The result is null when there is no such
      /// computer or it has no destination account. Float and UpdateLastCashedUpDate both stop
      /// early on null.
      /// </summary>
      public static int? TillDestinationAccountId(string ComputerName, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          Computer c = ctx.Computers.Where(x => x.ComputerName == ComputerName).FirstOrDefault();
          int? TillDestinationAccountId;
          return TillDestinationAccountId = c != null ? c.TillDestinationAccountId : default(int?);
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Same lookup as TillDestinationAccountId, but it reads the computer's float account.
      /// </summary>
      public static int? TillFloatAccountId(string ComputerName, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          Computer c = ctx.Computers.Where(x => x.ComputerName == ComputerName).FirstOrDefault();
          int? TillFloatAccountId;
          return TillFloatAccountId = c != null ? c.TillFloatAccountId : default(int?);
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Marks the object modified and saves. The object must be one that ctx tracks, which is why
      /// the DataTable overload passes the account it loaded with ctx.
      /// </summary>
      public static void Update(PaymentAccount PaymentAccount, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          ctx.UpdateObject(PaymentAccount);
          ctx.SaveChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Applies grid edits to payment accounts by row state, then calls AcceptChanges once all
      /// rows are done.
      /// </summary>
      public static void Update(DataTable PaymentAccounts, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          PaymentAccount PaymentAccount;
          foreach (DataRow dr in PaymentAccounts.Rows)
          {
            if (dr.RowState == DataRowState.Unchanged)
            {
              continue;
            }
            else
            {
              PaymentAccount = new PaymentAccount();
              switch (dr.RowState)
              {
                case DataRowState.Added:
                  // All four fields are guarded, so a new row with only DBNull cells still
                  // inserts, with the entity's default values.
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => PaymentAccount.Description)])) { PaymentAccount.Description = (string)dr[Helpers.PropName(() => PaymentAccount.Description)]; }
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => PaymentAccount.Active)])) { PaymentAccount.Active = (bool)dr[Helpers.PropName(() => PaymentAccount.Active)]; }
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => PaymentAccount.AccountType)])) { PaymentAccount.AccountType = (int?)dr[Helpers.PropName(() => PaymentAccount.AccountType)]; }
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => PaymentAccount.OpeningBalance)])) { PaymentAccount.OpeningBalance = (decimal?)dr[Helpers.PropName(() => PaymentAccount.OpeningBalance)]; }
                  // The value written back to the row is the id of the PaymentAccount returned by
                  // Add.
                  dr[Helpers.PropName(() => PaymentAccount.PaymentAccountId)] = Add(PaymentAccount).PaymentAccountId;
                  break;
                case DataRowState.Deleted:
                  // Takes the id from the Original version because the deleted row's current
                  // values cannot be read. Delete then loads the account and removes it.
                  Delete((int)dr[Helpers.PropName(() => PaymentAccount.PaymentAccountId), DataRowVersion.Original]);
                  break;
                default:
                  // Reached by Modified rows. The account is loaded in ctx so that the Update
                  // below acts on a tracked entity.
                  var UpdatedPaymentAccount = Account((int)dr[Helpers.PropName(() => PaymentAccount.PaymentAccountId)], ctx);
                  // Description is only cast when the cell is not DBNull. The guarded line that
                  // follows repeats the same assignment.
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => UpdatedPaymentAccount.Description)])) { UpdatedPaymentAccount.Description = (string)dr[Helpers.PropName(() => UpdatedPaymentAccount.Description)]; }
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => UpdatedPaymentAccount.Description)])) { UpdatedPaymentAccount.Description = (string)dr[Helpers.PropName(() => UpdatedPaymentAccount.Description)]; }
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => UpdatedPaymentAccount.Active)])) { UpdatedPaymentAccount.Active = (bool)dr[Helpers.PropName(() => UpdatedPaymentAccount.Active)]; }
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => UpdatedPaymentAccount.AccountType)])) { UpdatedPaymentAccount.AccountType = (int?)dr[Helpers.PropName(() => UpdatedPaymentAccount.AccountType)]; }
                  if (!Helpers.IsDBNull(dr[Helpers.PropName(() => UpdatedPaymentAccount.OpeningBalance)])) { UpdatedPaymentAccount.OpeningBalance = (decimal?)dr[Helpers.PropName(() => UpdatedPaymentAccount.OpeningBalance)]; }

                  Update(UpdatedPaymentAccount, ctx);
                  break;
              }
            }
          }
          // Resets every row to Unchanged and drops deleted rows, so submitting the table again
          // sends nothing. If an exception is thrown first, the states stay as they were, even
          // though rows handled before the failure were already saved.
          PaymentAccounts.AcceptChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Loads the account in ctx and deletes it. No check is made here for payments that still use
      /// the account.
      /// </summary>
      public static void Delete(int PaymentAccountId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          PaymentAccount PaymentAccount = Account(PaymentAccountId, ctx);
          ctx.DeleteObject(PaymentAccount);
          ctx.SaveChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }
      #endregion

      #region " Queries "


      /// <summary>
      /// Returns the first account with this id, or null when there is none.
      /// </summary>
      public static PaymentAccount Account(int PaymentAccountId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentAccounts.Where(pa => pa.PaymentAccountId == PaymentAccountId).FirstOrDefault();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Null Active returns every account. True or false returns only accounts with that flag. The
      /// result is ordered by Description either way.
      /// </summary>
      public static List<PaymentAccount> List(bool? Active, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentAccounts.OrderBy(pa => pa.Description).Where(pa => pa.Active == Active || Active == null).ToList();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Loads every payment booked to this account, with no filter on type or date.
      /// </summary>
      public static List<Payment> Payments(int PaymentAccountId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.Payments.Where(p => p.PaymentAccountId == PaymentAccountId).ToList();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Loads the whole PaymentAccountHumanTypes set, unfiltered.
      /// </summary>
      public static List<PaymentAccountHumanType> ListHumanTypes(PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentAccountHumanTypes.Select(ph => ph).ToList();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Finds the named computer's till destination account and stamps the cash-up date on every
      /// computer that shares that account. If the computer has no destination account, nothing
      /// changes.
      /// </summary>
      public static void UpdateLastCashedUpDate(string ComputerName, DateTime CashUpDate, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          var PAId = TillDestinationAccountId(ComputerName);
          if (!PAId.HasValue)
          {
            return;
          }
          // The -1 fallback is never used, because a missing value has already returned above.
          var computers = Computers.ByTillDestinationAccountId(PAId ?? -1, ctx);
          foreach (Computer c in computers)
          {
            c.TillLastCashedUpDate = CashUpDate;
            ctx.UpdateObject(c);
          }
          // One SaveChanges after all the UpdateObject calls sends every computer's change
          // together.
          ctx.SaveChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// True when any account's Description equals the text exactly, as the server compares it.
      /// </summary>
      public static bool Exists(string description, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentAccounts.Where(x => x.Description == description).FirstOrDefault() != null;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }
      #endregion
    }
    #endregion

    #region " Methods "
    /// <summary>
    /// Payment method lookups. Note that the entity's key property is PaymentMethodsId.
    /// </summary>
    public static class Methods
    {
      #region CRUD
      /// <summary>
      /// Returns the first method with this id, or null. PaymentsReceivedList and
      /// Types.PaymentMethodType call this without ctx.
      /// </summary>
      public static PaymentMethod Method(int PaymentMethodId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentMethods.Where(pm => pm.PaymentMethodsId == PaymentMethodId).FirstOrDefault();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// All payment methods, ordered by Description.
      /// </summary>
      public static List<PaymentMethod> List(PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentMethods.OrderBy(pm => pm.Description).ToList();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }
      #endregion
      /// <summary>
      /// Method type lookups plus the enum used to classify methods.
      /// </summary>
      public class Types
      {
        #region CRUD
        /// <summary>
        /// PaymentMethodType casts stored type ids straight to this enum, so an id outside 1 to 4
        /// yields an unnamed enum value rather than an error.
        /// </summary>
        public enum PaymentMethodTypes
        {
          pmtCash = 1,
          pmtCard = 2,
          pmtCheque = 3,
          pmtOther = 4
        }

        /// <summary>
        /// Maps a payment method id to its type. An unknown method id gives pmtOther.
        /// </summary>
        public static PaymentMethodTypes PaymentMethodType(int PaymentMethodId, PelviriaEntities ctx = null)
        {
          try
          {
            if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
            PaymentMethod PaymentMethod = Payments.Methods.Method(PaymentMethodId);
            if (PaymentMethod == null)
            {
              return PaymentMethodTypes.pmtOther;
            }
            return (PaymentMethodTypes)PaymentMethod.PaymentMethodTypeId;
          }
          catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        #endregion

        #region " Queries "
        /// <summary>
        /// Loads the whole PaymentMethodTypes set, unfiltered.
        /// </summary>
        public static List<PaymentMethodType> List(PelviriaEntities ctx = null)
        {
          try
          {
            if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
            return ctx.PaymentMethodTypes.Select(p => p).ToList();
          }
          catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        /// <summary>
        /// Returns null when there is no match. PaymentsReceivedList passes -1 for a missing type
        /// id and relies on this null.
        /// </summary>
        public static PaymentMethodType Type(int PaymentMethodTypeId, PelviriaEntities ctx = null)
        {
          try
          {
            if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
            return ctx.PaymentMethodTypes.Where(x => x.PaymentMethodTypeId == PaymentMethodTypeId).FirstOrDefault();
          }
          catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        #endregion
      }
    }
    #endregion

    #region " Terms "
    /// <summary>
    /// Payment terms. Count reports how many records refer to a term.
    /// </summary>
    public static class Terms
    {
      #region CRUD
      /// <summary>
      /// Copies only the id, description and days into a new entity, so the caller's object is not
      /// attached to ctx. Returns the id held by the new entity after the save.
      /// </summary>
      public static int Add(PaymentTerm PaymentTerm, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          PaymentTerm NewPaymentTerm = new PaymentTerm { PaymentTermsId = PaymentTerm.PaymentTermsId, Description = PaymentTerm.Description, PaymentDays = PaymentTerm.PaymentDays };
          ctx.AddToPaymentTerms(NewPaymentTerm);
          ctx.SaveChanges();
          return NewPaymentTerm.PaymentTermsId;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Loads the term in ctx and deletes it. Count is not consulted here.
      /// </summary>
      public static void Delete(int PaymentTermId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          PaymentTerm PaymentTerm = Term(PaymentTermId, ctx);
          ctx.DeleteObject(PaymentTerm);
          ctx.SaveChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }
      #endregion
      #region " Queries "
      /// <summary>
      /// Returns the first term with this id, or null when there is none.
      /// </summary>
      public static PaymentTerm Term(int PaymentTermId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentTerms.Where(pt => pt.PaymentTermsId == PaymentTermId).FirstOrDefault();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// The term with the lowest PaymentTermsId, or null when no terms exist.
      /// </summary>
      public static PaymentTerm Default(PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentTerms.OrderBy(pt => pt.PaymentTermsId).FirstOrDefault();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// All terms, ordered by id, which matches Default's choice of the first one.
      /// </summary>
      public static List<PaymentTerm> List(PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentTerms.OrderBy(pt => pt.PaymentTermsId).ToList();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Marks the term modified and saves. It must be an object that ctx tracks.
      /// </summary>
      public static void Update(PaymentTerm PaymentTerm, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          ctx.UpdateObject(PaymentTerm);
          ctx.SaveChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Row-state dispatch as for accounts, but Description and PaymentDays are cast without
      /// DBNull checks, so both cells must hold values in added and modified rows.
      /// </summary>
      public static void Update(DataTable PaymentTerms, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          PaymentTerm PaymentTerm;
          foreach (DataRow dr in PaymentTerms.Rows)
          {
            if (dr.RowState == DataRowState.Unchanged)
            {
              continue;
            }
            else
            {
              PaymentTerm = new PaymentTerm();
              switch (dr.RowState)
              {
                case DataRowState.Added:
                  PaymentTerm.Description = (string)dr[Helpers.PropName(() => PaymentTerm.Description)];
                  PaymentTerm.PaymentDays = (int)dr[Helpers.PropName(() => PaymentTerm.PaymentDays)];
                  // Add returns the id itself rather than the entity, and the id is written
                  // straight back to the row.
                  dr[Helpers.PropName(() => PaymentTerm.PaymentTermsId)] = Add(PaymentTerm);
                  break;

                case DataRowState.Deleted:
                  // The Original version is used because a deleted row's current values cannot be
                  // read.
                  Delete((int)dr[Helpers.PropName(() => PaymentTerm.PaymentTermsId), DataRowVersion.Original]);
                  break;

                default:
                  // Reached by Modified rows. The term is loaded in ctx so that Update acts on a
                  // tracked entity.
                  var UpdatedPaymentTerm = Term((int)dr[Helpers.PropName(() => PaymentTerm.PaymentTermsId)], ctx);
                  UpdatedPaymentTerm.Description = (string)dr[Helpers.PropName(() => UpdatedPaymentTerm.Description)];
                  UpdatedPaymentTerm.PaymentDays = (int)dr[Helpers.PropName(() => UpdatedPaymentTerm.PaymentDays)];
                  Update(UpdatedPaymentTerm, ctx);
                  break;
              }
            }
          }
          // Marks every row as saved once all rows have been processed. This is not reached if any
          // row throws.
          PaymentTerms.AcceptChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Adds up the references to the term across orders, purchases, suppliers and customers
      /// (through DefaultPaymentTerms). For example, 3 orders, 0 purchases, 2 customers and 1
      /// supplier give 6.
      /// </summary>
      public static int Count(int PaymentTermId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          int Orders = ctx.Orders.Where(x => x.PaymentTermsId == PaymentTermId).Count();
          int Purchases = ctx.Purchases.Where(x => x.PaymentTermsId == PaymentTermId).Count();
          int Customers = ctx.Customers.Where(x => x.DefaultPaymentTerms == PaymentTermId).Count();
          int Suppliers = ctx.Suppliers.Where(x => x.PaymentTermsId == PaymentTermId).Count();
          return Orders + Purchases + Customers + Suppliers;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }
      #endregion
    }
    #endregion
    #region " Transfers "
    /// <summary>
    /// Transfers between payment accounts: a PaymentTransfer header plus one payment on each side.
    /// </summary>
    public static class Transfers
    {
      /// <summary>
      /// Returns the transfer with this id, or null. The "&amp;&amp; true" adds no condition.
      /// </summary>
      public static PaymentTransfer Transfer(int TransferId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          return ctx.PaymentTransfers.Where(pt => (pt.PaymentTransfersId == TransferId && true)).FirstOrDefault();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Inserts the given transfer, saves at once and returns the same instance.
      /// </summary>
      public static PaymentTransfer Add(PaymentTransfer PaymentTransfer, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          ctx.AddToPaymentTransfers(PaymentTransfer);
          ctx.SaveChanges();
          return PaymentTransfer;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Records a transfer as a header plus two Transfer-type payments, one on each account, whose
      /// OurRef is the header id. This shared OurRef is what Delete(int) uses to find both legs.
      /// </summary>
      public static void Transfer(decimal Amount, int FromAccountId, int ToAccountId, string Description, string TransactionRef, DateTime TransferDate, int PaymentMethodId, int UserId, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          // The header is saved first so that its PaymentTransfersId exists for both payments'
          // OurRef. This overload is called without ctx.
          PaymentTransfer PaymentTransfer = Add(Description, TransferDate);
          Payment sp = null;
          Payment pp = null;
          // A positive amount is paid out of the from account and into the to account: 100 gives
          // MoneyOut 100 on the from side and MoneyIn 100 on the to side. Zero or negative amounts
          // take the else branch, where -100 gives MoneyIn 100 on the from side and MoneyOut 100
          // on the to side.
          if (Amount > 0.00M)
          {
            sp = new Payment
            {
              PaymentDate = TransferDate,
              PaymentAccountId = FromAccountId,
              TransactionRef = TransactionRef,
              PaymentMethodId = PaymentMethodId,
              UserId = UserId,
              PaymentTypeId = (int)PaymentType.Transfer,
              OurRef = PaymentTransfer.PaymentTransfersId,
              Comments = Description,
              MoneyIn = 0.00M,
              MoneyOut = Amount,
            };
            pp = new Payment
            {
              PaymentDate = TransferDate,
              PaymentAccountId = ToAccountId,
              TransactionRef = TransactionRef,
              PaymentMethodId = PaymentMethodId,
              UserId = UserId,
              PaymentTypeId = (int)PaymentType.Transfer,
              OurRef = PaymentTransfer.PaymentTransfersId,
              Comments = Description,
              MoneyIn = Amount,
              MoneyOut = 0.00M
            };
          }
          else
          {
            sp = new Payment
            {
              PaymentDate = TransferDate,
              PaymentAccountId = FromAccountId,
              TransactionRef = TransactionRef,
              PaymentMethodId = PaymentMethodId,
              UserId = UserId,
              PaymentTypeId = (int)PaymentType.Transfer,
              OurRef = PaymentTransfer.PaymentTransfersId,
              Comments = Description,
              MoneyIn = Amount * -1,
              MoneyOut = 0.00M,
            };
            pp = new Payment
            {
              PaymentDate = TransferDate,
              PaymentAccountId = ToAccountId,
              TransactionRef = TransactionRef,
              PaymentMethodId = PaymentMethodId,
              UserId = UserId,
              PaymentTypeId = (int)PaymentType.Transfer,
              OurRef = PaymentTransfer.PaymentTransfersId,
              Comments = Description,
              MoneyIn = 0.00M,
              MoneyOut = Amount * -1
            };
          }
          // Each Add saves on its own new context. If the second fails, the header and the first
          // payment are already saved.
          Payments.Add(sp);
          Payments.Add(pp);
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }

      /// <summary>
      /// Creates and saves a header from a description and a date, and returns it so that its id
      /// can be used.
      /// </summary>
      public static PaymentTransfer Add(string Description, DateTime TrasferDate, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          PaymentTransfer PaymentTransfer = new PaymentTransfer { Description = Description, TransferDate = TrasferDate };
          ctx.AddToPaymentTransfers(PaymentTransfer);
          ctx.SaveChanges();
          return PaymentTransfer;
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }
      #region CRUD

      /// <summary>
      /// Marks the transfer modified and saves. It must be an object that ctx tracks.
      /// </summary>
      public static void Update(PaymentTransfer PaymentTransfer, PelviriaEntities ctx = null)
      {
        try
        {
          if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
          ctx.UpdateObject(PaymentTransfer);
          ctx.SaveChanges();
        }
        catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
      }
      #endregion
    }
    #endregion
    #region " Enumerations "
    /// <summary>
    /// These values are stored as PaymentTypeId. Float equals Transfer (3), so a float payment
    /// cannot be told apart from a transfer by its type.
    /// </summary>
    public enum PaymentType
    {
      Sale = 1,
      Purchase = 2,
      Transfer = 3,
      // A till's float is put in as a transfer into the till (frmPOSEnterFloat), so the zero till shows it as the float.
      Float = Transfer
    }
    #endregion
    #endregion
  }
}
