/*
 * Moves one bank reconciliation between the data layer and ReconciliationViewModel.
 * LoadDataFromModel reads the reconciliation header, fetches candidate payments for its account
 * through GetPayments, and splits them into incoming and outgoing lists ordered by date.
 * SaveDataToModel writes each payment in the lists' ModifiedItems back through UpdatePayment. When
 * the view model reports Completed, it first queues every reconciled payment and afterwards flags
 * the reconciliation itself as complete. viewModel.ReconciliationId must be set before either
 * call, since both start from it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.Classes;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation
{
    public class ReconciliationViewModelDataAdapter : IReconciliationViewModelDataAdapter<ReconciliationViewModel>
    {
        private readonly IPayments _paymentsModel;
        private readonly IReconciliation _reconciliationModel;
        private readonly IAccounts _accountsModel;

        public ReconciliationViewModelDataAdapter( IPayments paymentsModel,IReconciliation reconciliationModel,IAccounts accountsModel )
        {
            _paymentsModel = paymentsModel;
            _reconciliationModel = reconciliationModel;
            _accountsModel = accountsModel;
        }

        public void LoadDataFromModel(ReconciliationViewModel viewModel)
        {
            var reconciliation = _reconciliationModel.Get(viewModel.ReconciliationId);

            // A null ReconciliationComplete counts as not complete, and in that case neither flag
            // is touched here, so the view model keeps whatever values it already holds.
            if (reconciliation.ReconciliationComplete.GetValueOrDefault())
            {
                viewModel.ReconciliationCompleted = true;
                viewModel.ReconciliationNotCompleted = false;
            }

            // AccountName is looked up once and reused below as the account filter for
            // GetPayments. Each .Value here throws InvalidOperationException when the stored field
            // is null, so the account id, statement date and both balances must be present on the
            // reconciliation.
            viewModel.AccountName = _accountsModel.AccountName(reconciliation.PaymentAccountId.Value);
            viewModel.StatementDate = reconciliation.StatementDate.Value;
            viewModel.StartingBalance = reconciliation.BeginningBalance.Value;
            viewModel.EndingBalance = reconciliation.EndingBalance.Value;
            viewModel.Comments = reconciliation.Comments;

            // The completed flag settled above decides which payment query GetPayments runs.
            var dt = GetPayments( viewModel.AccountName, viewModel.ReconciliationId, viewModel.ReconciliationCompleted );

            // Fresh collections replace any earlier lists, so calling this again reloads rather
            // than appends.
            viewModel.PaymentsIncomingViewModel = new TrackableObservableCollection<ReconciliationViewModel.PaymentViewModel>();
            viewModel.PaymentsOutgoingViewModel = new TrackableObservableCollection<ReconciliationViewModel.PaymentViewModel>();

            foreach (var record in dt.OrderBy( x => x.PaymentDate ))
            {
                // Only a positive MoneyIn makes a payment incoming; a record with a MoneyIn of 0
                // falls into the outgoing list.
                if (record.MoneyIn > 0)
                {
                    viewModel.PaymentsIncomingViewModel.Add(
                    new ReconciliationViewModel.PaymentViewModel()
                    {
                        Comments = record.Description,
                        PaymentId = record.PaymentId,
                        Amount = record.MoneyIn,
                        Date = record.PaymentDate,
                        OurRef = record.OurRef.ToString(),
                        Reconciled = record.Reconciled,
                        PaymentRef = record.TransactionRef
                    }
                    );
                }
                else
                {
                    // Outgoing amounts are MoneyOut negated, so a MoneyOut of 25 is shown as -25;
                    // OurRef is turned into text for both lists.
                    viewModel.PaymentsOutgoingViewModel.Add(
                    new ReconciliationViewModel.PaymentViewModel()
                    {
                        Comments = record.Description,
                        PaymentId = record.PaymentId,
                        Amount = record.MoneyOut * -1,
                        Date = record.PaymentDate,
                        OurRef = record.OurRef.ToString(),
                        Reconciled = record.Reconciled,
                        PaymentRef = record.TransactionRef
                    }
                    );

                }
            }

            // Accepting changes after all the adds makes the loaded rows the starting point for
            // the change tracking that SaveDataToModel reads through ModifiedItems.
            viewModel.PaymentsIncomingViewModel.AcceptChanges();
            viewModel.PaymentsOutgoingViewModel.AcceptChanges();
        }

        /// <summary>
        /// The cancellable overload is not supported and throws NotSupportedException.
        /// </summary>
        public void LoadDataFromModel(ReconciliationViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotSupportedException();
        }

        /// <summary>
        /// For an open reconciliation it joins the results of two List queries for the account,
        /// neither given the reconciliation id. For a completed one it makes a single query
        /// filtered by reconciliationId. The result is unordered, and the caller sorts it.
        /// </summary>
        private List<IXTETOR.Payments.PaymentsListView> GetPayments( string accountName, int reconciliationId, bool completed )
        {
            List<IXTETOR.Payments.PaymentsListView> dt;

            if (!completed)
            {
                //Show Cleared and InProgress
                dt = _paymentsModel.List("", accountName, "", false, null, null, "", "",DateTime.MinValue,DateTime.MaxValue).ToList(); 
                dt.AddRange(_paymentsModel.List("", accountName, "", true, true, null, "", "", DateTime.MinValue, DateTime.MaxValue).ToList());
            }
            else
            {
                //Show Cleared Only
                dt = _paymentsModel.List("", accountName, "", null, null, reconciliationId, "", "",DateTime.MinValue,DateTime.MaxValue).ToList(); 
            }
            return dt;
        }

        public void SaveDataToModel(ReconciliationViewModel viewModel)
        {
          // On completion every reconciled payment is rewritten, including ones the user did not
          // touch, so each is added to ModifiedItems; the Contains check keeps a payment from
          // being queued twice.
          if( viewModel.Completed )
          {
              foreach( ReconciliationViewModel.PaymentViewModel payment in viewModel.PaymentsIncomingViewModel )
              {
                  if(payment.Reconciled && !viewModel.PaymentsIncomingViewModel.ModifiedItems.Contains( payment ))
                  { viewModel.PaymentsIncomingViewModel.ModifiedItems.Add( payment ); }
              }

              foreach (ReconciliationViewModel.PaymentViewModel payment in viewModel.PaymentsOutgoingViewModel)
              {
                  if (payment.Reconciled && !viewModel.PaymentsOutgoingViewModel.ModifiedItems.Contains(payment))
                  { viewModel.PaymentsOutgoingViewModel.ModifiedItems.Add(payment); }
              }
          }

          // Each queued payment, ticked or not, is fetched and saved on its own through
          // UpdatePayment.
          foreach (ReconciliationViewModel.PaymentViewModel payment in viewModel.PaymentsIncomingViewModel.ModifiedItems)
          {
              UpdatePayment(payment.PaymentId, payment.Reconciled, viewModel.Completed, viewModel.ReconciliationId);
          }

          foreach (ReconciliationViewModel.PaymentViewModel payment in viewModel.PaymentsOutgoingViewModel.ModifiedItems)
          {
              UpdatePayment(payment.PaymentId, payment.Reconciled, viewModel.Completed, viewModel.ReconciliationId);
          }

          // The reconciliation is marked complete only after all its queued payments have been
          // written.
          if( viewModel.Completed )
          {
              var reconciliation = _reconciliationModel.Get( viewModel.ReconciliationId );
              reconciliation.ReconciliationComplete = true;
              _reconciliationModel.AddOrUpdate( reconciliation );
          }

          // Resets change tracking so a later save does not write the same payments again.
          viewModel.PaymentsIncomingViewModel.AcceptChanges();
          viewModel.PaymentsOutgoingViewModel.AcceptChanges();
        }

        /// <summary>
        /// Reloads the stored payment and sets its state from the ticked flag. Ticked gives
        /// Reconciled true and this reconciliation's id, with Reconciling true while the
        /// reconciliation is open and false once it is completed. Unticked clears Reconciled,
        /// Reconciling and ReconciliationId together, the same reset that DeleteReconciliation
        /// applies.
        /// </summary>
        private void UpdatePayment(int paymentId,bool reconciled,bool reconciliationCompleted,int reconciliationId)
        {
            var dbPayment = _paymentsModel.GetPayment(paymentId);

            if (reconciled)
            {
                dbPayment.Reconciled = true;
                dbPayment.ReconciliationId = reconciliationId;
                if (reconciliationCompleted)
                {
                    dbPayment.Reconciling = false;
                }
                else
                {
                    dbPayment.Reconciling = true;
                }
            }
            else
            {
                dbPayment.Reconciled = false;
                dbPayment.Reconciling = false;
                dbPayment.ReconciliationId = null;
            }

            _paymentsModel.AddOrUpdate(dbPayment);
        }

        public void LoadLookupData(ReconciliationViewModel viewModel)
        {
        }

        public void LoadRecordData(ReconciliationViewModel viewModel)
        {

        }
    }
}
