/*
 * Moves reconciliation data between the data layer and ReconciliationNewEditViewModel, and answers
 * the account and duplicate questions the view model asks while validating. Loading always fills
 * the account list first, then reads a stored reconciliation, with interest and fees taken from
 * linked payment rows. Saving writes the reconciliation row after creating any missing interest or
 * fee payment, or after updating an existing one whose amount or date flags are set. The new ids
 * are then written back to the view model, and both load and save end by clearing the change
 * flags.
 */
#region

using System;
using System.Collections.Generic;
using Pelviria.Pro.WPF.Classes.Finance;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces;

#endregion

namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation
{
    public class ReconciliationNewEditViewModelDataAdapter : IReconciliationNewEditViewModelDataAdapter<ReconciliationNewEditViewModel>
    {
        /// <summary>
        /// The cancellation token is ignored, and the call goes to the single-argument load.
        /// </summary>
        public void LoadDataFromModel(ReconciliationNewEditViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);

        private readonly IXTETOR.DAL.Interfaces.IReconciliation _reconciliationModel;
        private readonly IAccounts _accountsModel;
        private readonly IPayments _paymentsModel;
        /// <summary>
        /// Creates and updates the payment rows that hold a reconciliation's interest received and
        /// its bank fees.
        /// </summary>
        private readonly IReconciliationInterestAndFeesHandler _reconciliationInterestAndFeesHandler;

        public ReconciliationNewEditViewModelDataAdapter(IXTETOR.DAL.Interfaces.IReconciliation reconciliationModel,
            IAccounts accountsModel,
            IPayments paymentsModel,
            IReconciliationInterestAndFeesHandler reconciliationInterestAndFeesHandler)
        {
            _reconciliationModel = reconciliationModel;
            _accountsModel = accountsModel;
            _paymentsModel = paymentsModel;
            _reconciliationInterestAndFeesHandler = reconciliationInterestAndFeesHandler;
        }

        #region IViewModelDataAdapter<ReconciliationNewEditViewModel> Members

        public void LoadDataFromModel(ReconciliationNewEditViewModel viewModel)
        {
            // The account list is loaded for new and existing reconciliations alike, so the
            // account picker always has entries.
            LoadLookupData(viewModel);
            if (viewModel.ReconciliationId != 0)
            {
                LoadRecordData(viewModel);
                // IsEditing is set after the record is read. ManualValidation reads it to skip the
                // duplicate check for an existing reconciliation.
                viewModel.IsEditing = true;
            }
            else
            {
                viewModel.IsEditing = false;
            }
        }

        public void SaveDataToModel(ReconciliationNewEditViewModel viewModel)
        {
            IXTETOR.db.Reconciliation reconciliation = new IXTETOR.db.Reconciliation();
            reconciliation.StatementDate = viewModel.StatementDate;
            // Amounts are parsed from their N2 text under the current culture, so "1,234.50"
            // becomes 1234.50.
            reconciliation.EndingBalance = Convert.ToDecimal(viewModel.EndingBalance);
            reconciliation.PaymentAccountId = viewModel.AccountId;
            reconciliation.ReconciliationComplete = viewModel.ReconciliationComplete;
            reconciliation.BeginningBalance = Convert.ToDecimal(viewModel.StartingBalance);

            reconciliation.InterestPaymentId = viewModel.InterestPaymentId; 
            reconciliation.BankFeesPaymentId = viewModel.BankFeesPaymentId; 
            // Interest Payment field is null when new record or linking has failed .. so create or update payments

            if (reconciliation.InterestPaymentId == null)
            {
                // A payment is created whenever no id is linked, even when the amount is "0.00". A
                // missing date is passed as DateTime.MinValue through GetValueOrDefault.
                reconciliation.InterestPaymentId = _reconciliationInterestAndFeesHandler.CreateInterestPayment
                                                    (viewModel.AccountId.GetValueOrDefault(),
                                                     Convert.ToDecimal(viewModel.Interest),
                                                     viewModel.InterestDate.GetValueOrDefault());
            }
            else // Update Payment
            {
                // An existing payment is only rewritten when the amount or date was changed since
                // the last load or save.
                if (viewModel.InterestAmountChanged || viewModel.InterestDateChanged)
                {
                    // The cast cannot fail, because this branch runs only when the id is non-null.
                    _reconciliationInterestAndFeesHandler.UpdateInterest((int) reconciliation.InterestPaymentId,
                                                                          Convert.ToDecimal(viewModel.Interest),
                                                                          viewModel.InterestDate.GetValueOrDefault());
                }
            }


            // Fees follow the same create-or-update rule as interest, using the fee flags and the
            // fee amount and date.
            if (reconciliation.BankFeesPaymentId == null)
            {
                reconciliation.BankFeesPaymentId = _reconciliationInterestAndFeesHandler.CreateBankFeesPayment(viewModel
                                                                                                                   .AccountId
                                                                                                                   .GetValueOrDefault(),
                                                                                                               Convert.ToDecimal(viewModel.BankFees),
                                                                                                               viewModel.BankFeesDate.GetValueOrDefault());
            }
            else
            {
                if (viewModel.FeesAmountChanged || viewModel.FeesDateChanged)
                {
                    _reconciliationInterestAndFeesHandler.UpdateFees((int) reconciliation.BankFeesPaymentId,
                                                                      Convert.ToDecimal(viewModel.BankFees),
                                                                      viewModel.BankFeesDate.GetValueOrDefault());
                }
            }

            // Empty comments are stored as null, and LoadRecordData turns a stored null back into
            // an empty string.
            reconciliation.Comments = string.IsNullOrEmpty(viewModel.Comments) ? null : viewModel.Comments;
            reconciliation.ReconciliationId = viewModel.ReconciliationId;
            // A ReconciliationId of 0 goes in as a new record, and the id returned is written back
            // so a later save updates the same row.
            viewModel.ReconciliationId = _reconciliationModel.AddOrUpdate(reconciliation);
            // Writing the payment ids back means a second save updates these payments instead of
            // creating new ones.
            viewModel.InterestPaymentId = reconciliation.InterestPaymentId;
            viewModel.BankFeesPaymentId = reconciliation.BankFeesPaymentId;

            ResetViewmodelChangeFlags(viewModel);
        }

        public void LoadLookupData(ReconciliationNewEditViewModel viewModel)
        {
            List<PaymentAccount> paymentAccounts = _accountsModel.PaymentAccountsList();
            viewModel.Accounts = new Dictionary<int, string>();
            foreach (PaymentAccount paymentAccount in paymentAccounts)
            {
                // Keys are PaymentAccountIds; Dictionary.Add throws ArgumentException if the list
                // repeats an id.
                viewModel.Accounts.Add(paymentAccount.PaymentAccountId, paymentAccount.Description);
            }
        }

        public void LoadRecordData(ReconciliationNewEditViewModel viewModel)
        {
            IXTETOR.db.Reconciliation reconciliation = _reconciliationModel.Get(viewModel.ReconciliationId);

            viewModel.ReconciliationComplete = reconciliation.ReconciliationComplete;

            if (reconciliation.PaymentAccountId.HasValue)
            {
                // Only an account id that is present replaces the view model's value, so a null
                // stored account leaves the current selection in place.
                viewModel.AccountId = reconciliation.PaymentAccountId;
            }

            viewModel.StatementDate = reconciliation.StatementDate;

            if (reconciliation.InterestPaymentId != null)
            {
                Payment interestPayment = _paymentsModel.GetPayment(reconciliation.InterestPaymentId.GetValueOrDefault());
                    
                // Interest is read from the payment's MoneyIn and fees from MoneyOut. A null
                // amount shows as "0.00".
                viewModel.Interest = interestPayment.MoneyIn.GetValueOrDefault().ToString("N2");
                viewModel.InterestDate = interestPayment.PaymentDate;
            }

            if (reconciliation.BankFeesPaymentId != null)
            {
                Payment bankFeesPayment = _paymentsModel.GetPayment(reconciliation.BankFeesPaymentId.GetValueOrDefault());

                viewModel.BankFees = bankFeesPayment.MoneyOut.GetValueOrDefault().ToString("N2");
                viewModel.BankFeesDate = bankFeesPayment.PaymentDate;
            }

            // A null stored balance shows as "0.00" rather than as an empty field.
            viewModel.StartingBalance = reconciliation.BeginningBalance.GetValueOrDefault().ToString("N2");
            viewModel.EndingBalance = reconciliation.EndingBalance.GetValueOrDefault().ToString("N2");
            viewModel.InterestPaymentId = reconciliation.InterestPaymentId;
            viewModel.BankFeesPaymentId = reconciliation.BankFeesPaymentId;
            viewModel.Comments = reconciliation.Comments ?? string.Empty;

            // Assigning Interest, BankFees and their dates through the setters above raised the
            // change flags. Clearing them here stops a save straight after loading from rewriting
            // unchanged payments.
            ResetViewmodelChangeFlags(viewModel);
        }

        private void ResetViewmodelChangeFlags(ReconciliationNewEditViewModel viewModel)
        {
            viewModel.InterestAmountChanged = false;
            viewModel.InterestDateChanged = false;
            viewModel.FeesAmountChanged = false;
            viewModel.FeesDateChanged = false;
        }

        #endregion

        #region Extra helper methods
        
        public PaymentAccount GetPaymentAccount(int paymentAccountId)
        {
            return _accountsModel.Account(paymentAccountId);
        }

        /// <summary>
        /// Called by ManualValidation before saving non-zero interest or fees; a null result stops
        /// the save and shows the warning view.
        /// </summary>
        public int? AccountInterestOrderCustomerNo(int paymentAccountId)
        {
            return GetPaymentAccount(paymentAccountId).InterestOrderCustomerNo;
        }


        public int? AccountFeesPurchaseSupplierId(int paymentAccountId)
        {
            return GetPaymentAccount(paymentAccountId).FeesPurchaseSupplierId;
        }

        public bool InProgressReconciliationExists(int accountId)
        {
            // ManualValidation uses this only for a new reconciliation, to refuse a second one in
            // progress on the same account.
            return _reconciliationModel.InProgressReconciliationExists(accountId);
        }

        #endregion
    }
}
