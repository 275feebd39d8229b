/*
 * Supplies ReconciliationsViewModel with its rows and carries out deletes. LoadDataFromModel
 * rebuilds the whole list from the stored reconciliations, and DeleteReconciliation undoes a
 * reconciliation's effect on its payments before removing it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using Pelviria.Pro.WPF.Classes.Finance;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces;
using Pelviria.Pro.WPF.Views.Finance;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.ViewModels;
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation
{
    public class ReconciliationsViewModelDataAdapter : IReconciliationsViewModelDataAdapter<ReconciliationsViewModel>
    {
        private readonly IReconciliation _reconciliationModel;
        private readonly IAccounts _accountsModel;
        private readonly IPayments _paymentsModel;
        private readonly IReconciliationInterestAndFeesHandler _reconciliationInterestAndFeesHandler;

        public ReconciliationsViewModelDataAdapter(IReconciliation reconciliationModel, IAccounts accountsModel, IPayments paymentsModel, IReconciliationInterestAndFeesHandler reconciliationInterestAndFeesHandler)
        {
            _reconciliationModel = reconciliationModel;
            _accountsModel = accountsModel;
            _paymentsModel = paymentsModel;
            _reconciliationInterestAndFeesHandler = reconciliationInterestAndFeesHandler;
        }

        public void LoadDataFromModel(ReconciliationsViewModel viewModel)
        {
            LoadRecordData(viewModel);
        }

        public void LoadDataFromModel(ReconciliationsViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotSupportedException();
        }

        public void SaveDataToModel(ReconciliationsViewModel viewModel)
        {

        }

        public void LoadLookupData(ReconciliationsViewModel viewModel)
        {
        }

        /// <summary>
        /// Rows come out with the highest ReconciliationId first. A new collection is assigned
        /// before any rows are added, so the view model's setter sees a changed reference and
        /// raises its notification, and the rows then arrive through the collection's own change
        /// events.
        /// </summary>
        public void LoadRecordData(ReconciliationsViewModel viewModel)
        {
            var dt = _reconciliationModel.GetReconciliations().OrderByDescending( x => x.ReconciliationId);

            viewModel.Reconciliations = new ObservableCollection<ReconciliationsViewModel.ReconciliationData>();

            foreach (var record in dt)
            {
                // A missing PaymentAccountId is looked up as account 0. A null
                // ReconciliationComplete is shown as "In Progress", which keeps such a row
                // editable in the list.
                viewModel.Reconciliations.Add(
                    new ReconciliationsViewModel.ReconciliationData()
                    {
                        AccountName = _accountsModel.AccountName(record.PaymentAccountId.GetValueOrDefault()),
                        StatementDate = record.StatementDate,
                        ReconciliationId = record.ReconciliationId,
                        Status = record.ReconciliationComplete.GetValueOrDefault() ? "Complete" : "In Progress",
                        Comments = record.Comments
                    });
            }
        }

        /// <summary>
        /// Order matters here. The linked payments are reset first, with the same three-field reset
        /// UpdatePayment uses for an unticked payment, and each is saved one by one. Interest and
        /// fees are cancelled next, and the reconciliation is deleted last, after those payments no
        /// longer carry its id.
        /// </summary>
        public void DeleteReconciliation(int reconciliationId)
        {
            var paymentsToRevert = _paymentsModel.GetPaymentsByReconciliationId(reconciliationId);

            foreach (var paymentToRevert in paymentsToRevert)
            {
                paymentToRevert.Reconciled = false;
                paymentToRevert.Reconciling = false;
                paymentToRevert.ReconciliationId = null;

                _paymentsModel.AddOrUpdate(paymentToRevert);
            }

            _reconciliationInterestAndFeesHandler.CancelInterestAndFees(reconciliationId);
            _reconciliationModel.Delete(reconciliationId);
        }
    }
}
