/*
 * Loading takes the item list straight from the view model's list builder. Saving moves Amount out
 * of the 'from' item into the 'to' item, then commits.
 */
using System.Threading;

namespace Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser
{
    public class ConstantTotalEditorViewModelDataAdapter :
        IConstantTotalEditorViewModelDataAdapter<ConstantTotalEditorViewModel>
    {
        public ConstantTotalEditorViewModelDataAdapter()
        {

        }

        public void LoadDataFromModel(ConstantTotalEditorViewModel viewModel)
        {
            viewModel.Items = viewModel.ConstantTotalItemListBuilder.GenericListItems;
        }

        public void SaveDataToModel(ConstantTotalEditorViewModel viewModel)
        {
            // Both updates go through the item setters, which also recompute each item's
            // Difference; moving 12 from an item at 30 leaves 18. If one item is both ends, it
            // gets -12 then +12 and ends unchanged.
            viewModel.SelectedFromItem.Amount -= viewModel.Amount;
            viewModel.SelectedToItem.Amount += viewModel.Amount;
            // Called only after both items have been updated.
            viewModel.ConstantTotalItemListBuilder.CommitChanges();
        }

        public void LoadDataFromModel(ConstantTotalEditorViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new System.NotImplementedException();
        }

        public void LoadLookupData(ConstantTotalEditorViewModel viewModel)
        {
            throw new System.NotImplementedException();
        }

        public void LoadRecordData(ConstantTotalEditorViewModel viewModel)
        {
            throw new System.NotImplementedException();
        }
    }
}
