/*
 * Contract for payments. It provides a list view filtered by account, method, reconciliation
 * state, purchase and transfer types and a date range, plus lookups by id, by reconciliation and
 * by our reference. Payments can be added from separate fields or from an entity, and deleted.
 */
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace IXTETOR.DAL.Interfaces
{
    public interface IPayments
    {
        List<Payments.PaymentsListView> List(string searchString, string accountName, string paymentMethod, bool? reconciled, bool? reconciling, int? reconciliationId, string purchaseType, string transferType, DateTime startDate, DateTime endDate);
        Payment GetPayment(int paymentId);
        int AddPayment(int accountId, string transactionRef, int paymentMethodId, int userId, bool reconciled, int paymentTypeId, int ourRef, string comments, decimal moneyIn, decimal moneyOut, bool reconciling, int? reconciliationId, DateTime datePaid);
        int AddOrUpdate(Payment payment);
        List<Payment> GetPaymentsByReconciliationId(int reconciliationId);
        void DeletePayment(Payment payment);
        Payment FinalPayment(int ourRef);
    }
}
