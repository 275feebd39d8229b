/*
 * Base contract for view-model data adapters. It loads from the model, with or without a
 * CancellationToken, saves back, and loads lookup or record data. The in modifier makes T
 * contravariant, so an adapter for a base type can serve where one for a derived view model is
 * expected.
 */
using System.Threading;

namespace Pelviria.Pro.WPF.ViewModels
{
    public interface IViewModelDataAdapter<in T>
    {
        void LoadDataFromModel(T viewModel);
        void LoadDataFromModel(T viewModel, CancellationToken cancellationToken);
        void SaveDataToModel(T viewModel);
        void LoadLookupData(T viewModel);
        void LoadRecordData(T viewModel);
    }
}
