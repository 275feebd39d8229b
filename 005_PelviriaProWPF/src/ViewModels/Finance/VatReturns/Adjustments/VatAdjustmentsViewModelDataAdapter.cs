/*
 * Fills the VAT adjustments list from the tax model and deletes the selected adjustment.
 * LoadDataFromModel builds a new collection of VatAdjustment objects and keeps each amount signed,
 * unlike the editor's adapter. HaveOpenVatReturns decides whether a new adjustment can be started.
 */
using System.Collections.ObjectModel;
using System.Linq;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public class VatAdjustmentsViewModelDataAdapter : IVatAdjustmentsViewModelDataAdapter<VatAdjustmentsViewModel>
    {
        public void LoadDataFromModel(VatAdjustmentsViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(VatAdjustmentsViewModel viewModel)
        {
        }
        public void LoadRecordData(VatAdjustmentsViewModel viewModel) => LoadDataFromModel(viewModel);
        // Nothing is edited here, so there is nothing to save.
        public void SaveDataToModel(VatAdjustmentsViewModel viewModel)
        {
        }

        #region Private Fields

        private readonly ITaxDynamic _taxModel;

        #endregion Private Fields

        #region Public Constructors

        public VatAdjustmentsViewModelDataAdapter(ITaxDynamic taxModel)
        {
            _taxModel = taxModel;
        }

        #endregion Public Constructors

        #region Public Methods

        public void LoadDataFromModel(VatAdjustmentsViewModel viewModel)
        {
            // The new collection is assigned before it is filled, so the view binds to it empty
            // and then receives each add as a collection change.
            viewModel.VatAdjustments = new ObservableCollection<IVatAdjustment>();
            var adjustments = _taxModel.GetVatAdjustmentsDtos();

            foreach (var adjustment in adjustments)
            {
                viewModel.VatAdjustments.Add(new VatAdjustment
                {
                    Amount = adjustment.Amount,
                    Description = adjustment.Description,
                    Id = adjustment.Id,
                    VatReturnId = adjustment.VatReturnId,
                    IsCommitted = adjustment.IsCommitted,
                    Notes = adjustment.Notes
                });
            }
        }

        /// <summary>
        /// This expects a selected adjustment, which CanDeleteSelectedVatAdjustment ensures before
        /// the command can run.
        /// </summary>
        public void DeleteVatAdjustment(VatAdjustmentsViewModel viewModel)
        {
            _taxModel.DeleteVatAdjustment(viewModel.SelectedVatAdjustment.Id);
            viewModel.VatAdjustments.Remove(viewModel.SelectedVatAdjustment);
            viewModel.SelectedVatAdjustment = null;
        }

        public bool HaveOpenVatReturns()
        {
            var allVatReturns = _taxModel.GetVatReturnsAbbreviated();
            // GetValueOrDefault treats a null IsComplete as open here. The editor's lookup lists
            // such a return only for committed adjustments.
            return allVatReturns.Any(x => x.IsComplete.GetValueOrDefault() == false);
        }
        #endregion Public Methods
    }
}
