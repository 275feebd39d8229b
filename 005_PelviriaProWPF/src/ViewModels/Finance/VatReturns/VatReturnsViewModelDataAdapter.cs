/*
 * Supplies VatReturnsViewModel with its rows, built from the tax data model's abbreviated VAT
 * return list. It forwards delete requests and adjustment-existence checks to that same model.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns
{
    public class VatReturnsViewModelDataAdapter : IVatReturnsViewModelDataAdapter<VatReturnsViewModel>
    {
        private readonly ITaxDynamic _taxModel;

        public VatReturnsViewModelDataAdapter(ITaxDynamic taxModel)
        {
            _taxModel = taxModel;
        }

        public void LoadDataFromModel(VatReturnsViewModel viewModel)
        {
            LoadRecordData(viewModel);
        }

        public void LoadDataFromModel(VatReturnsViewModel viewModel, CancellationToken cancellationToken)
        {
        }

        public void SaveDataToModel(VatReturnsViewModel viewModel)
        {
        }

        public void LoadLookupData(VatReturnsViewModel viewModel)
        {
        }

        public void LoadRecordData(VatReturnsViewModel viewModel)
        {
            var dbVatReturns = _taxModel.GetVatReturnsAbbreviated();
            // A new collection is assigned before the rows are added, so the view model's setter
            // always raises a VatReturns change. Each Add then raises its own collection
            // notification.
            viewModel.VatReturns = new ObservableCollection<VatReturnsViewModel.VatReturnData>();
            foreach (var dbVatReturn in dbVatReturns)
            {
                // A null IsComplete counts as not complete, giving Status "In Progress" and
                // IsCompleted false.
                viewModel.VatReturns.Add(new VatReturnsViewModel.VatReturnData
                {
                    VatReturnId = dbVatReturn.VatReturnId,
                    Description = dbVatReturn.Description,
                    Comments = dbVatReturn.Comments,
                    StartDate = dbVatReturn.StartDate,
                    EndDate = dbVatReturn.EndDate,
                    Status = (dbVatReturn.IsComplete ?? false) ? "Complete" : "In Progress",
                    IsCompleted = dbVatReturn.IsComplete ?? false,
                    DueDate = dbVatReturn.DueDate
                });
            }
        }

        public void DeleteVatReturn(int vatReturnId)
        {
            _taxModel.DeleteVatReturn(vatReturnId);
        }

        public bool HasVatAdjustments(int vatReturnId)
        {
            // Any returns true as soon as the first adjustment linked to the return is found.
            return _taxModel.GetVatAdjustmentsByVatReturnId(vatReturnId).Any();
        }
    }
}
