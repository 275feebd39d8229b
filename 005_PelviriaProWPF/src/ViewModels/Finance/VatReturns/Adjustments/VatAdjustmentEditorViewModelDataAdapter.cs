/*
 * Moves a VAT adjustment between the editor view model and the tax model. LoadLookupData fills the
 * VAT return picker, and LoadDataFromModel selects a return and splits the signed amount into a
 * positive value plus the Underpayment and Overpayment flags. SaveDataToModel reverses that split
 * and writes the record. The lookup must be loaded before the record, because the selection
 * searches OpenVatReturns.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public class VatAdjustmentEditorViewModelDataAdapter : IVatAdjustmentEditorViewModelDataAdapter<VatAdjustmentEditorViewModel>
    {
        /// <summary>
        /// The cancellation token is ignored, and the load runs to completion.
        /// </summary>
        public void LoadDataFromModel(VatAdjustmentEditorViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        public void LoadRecordData(VatAdjustmentEditorViewModel viewModel) => LoadDataFromModel(viewModel);

        #region Private Fields

        private readonly ITaxDynamic _taxModel;

        #endregion Private Fields

        #region Public Constructors

        public VatAdjustmentEditorViewModelDataAdapter(ITaxDynamic taxModel)
        {
            _taxModel = taxModel;
        }
        #endregion Public Constructors

        #region Public Methods

        public void LoadDataFromModel(VatAdjustmentEditorViewModel viewModel)
        {
            if (viewModel.VatAdjustment == null)
            {
                // A new record gets a blank adjustment, so no return is selected and neither flag
                // is set.
                viewModel.VatAdjustment = new VatAdjustment();
                return;
            }

            // This throws if LoadLookupData has not filled OpenVatReturns yet.
            viewModel.SelectedVatReturn = viewModel
                .OpenVatReturns
                .FirstOrDefault(x => x.VatReturnId == viewModel.VatAdjustment.VatReturnId);

            // Example: a stored amount of -25 gives Overpayment true, Underpayment false and
            // Amount 25.
            viewModel.Underpayment = viewModel.VatAdjustment.Amount > 0;
            viewModel.Overpayment = viewModel.VatAdjustment.Amount < 0;
            viewModel.VatAdjustment.Amount = Math.Abs(viewModel.VatAdjustment.Amount);
            viewModel.IsReadOnly = viewModel.VatAdjustment.IsCommitted;
        }

        public void LoadLookupData(VatAdjustmentEditorViewModel viewModel)
        {
            var openVatReturns = _taxModel.GetVatReturnsAbbreviated();
            viewModel.OpenVatReturns = new ObservableCollection<VatAdjustmentEditorViewModel.VatReturnData>();

            foreach (var vatReturn in openVatReturns)
            {
                // A return whose IsComplete is true or null is listed only when the adjustment is
                // committed, so a read-only view can still show the return it belongs to.
                if (vatReturn.IsComplete != false)
                {
                    if (!(viewModel.VatAdjustment?.IsCommitted ?? false))
                        continue;
                }

                viewModel.OpenVatReturns.Add(new VatAdjustmentEditorViewModel.VatReturnData
                {
                    VatReturnId = vatReturn.VatReturnId,
                    Description = vatReturn.Description,
                    Comments = vatReturn.Comments,
                    StartDate = vatReturn.StartDate,
                    EndDate = vatReturn.EndDate,
                    Status = vatReturn.IsComplete.GetValueOrDefault() ? "Complete" : "In Progress",
                    IsCompleted = vatReturn.IsComplete.GetValueOrDefault(),
                    DueDate = vatReturn.DueDate
                });
            }
        }

        public void SaveDataToModel(VatAdjustmentEditorViewModel viewModel)
        {
            // When HasChanges is false nothing is written and Id is left as it was.
            if (!viewModel.VatAdjustment.HasChanges)
                return;

            var dbAdjustment = new IXTETOR.db.VatAdjustment
            {
                Id = viewModel.VatAdjustment.Id,
                Amount = viewModel.Underpayment ? viewModel.VatAdjustment.Amount : viewModel.VatAdjustment.Amount * -1,
                Notes = viewModel.VatAdjustment.Notes,
                VatReturnId = viewModel.VatAdjustment.VatReturnId
            };

            // The value returned by the tax model replaces Id, so a record saved with Id 0 takes
            // the number it is given.
            viewModel.VatAdjustment.Id = _taxModel.UpdertVatAdjustment(dbAdjustment);
        }
        #endregion Public Methods
    }
}
