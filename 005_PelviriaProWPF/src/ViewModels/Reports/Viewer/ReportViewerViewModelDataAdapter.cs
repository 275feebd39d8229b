using System.Threading;

namespace Pelviria.Pro.WPF.ViewModels.Reports.Viewer
{
    /// <summary>
    /// The report arrives as finished HTML from its caller, so there is nothing to read or write.
    /// </summary>
    public class ReportViewerViewModelDataAdapter : IReportViewerViewModelDataAdapter<ReportViewerViewModel>
    {
        public void LoadDataFromModel(ReportViewerViewModel viewModel)
        {
        }

        public void LoadDataFromModel(ReportViewerViewModel viewModel, CancellationToken cancellationToken) => LoadDataFromModel(viewModel);

        public void SaveDataToModel(ReportViewerViewModel viewModel)
        {
        }

        public void LoadLookupData(ReportViewerViewModel viewModel)
        {
        }

        public void LoadRecordData(ReportViewerViewModel viewModel) => LoadDataFromModel(viewModel);
    }
}
