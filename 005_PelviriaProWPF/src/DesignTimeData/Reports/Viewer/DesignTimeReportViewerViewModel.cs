/*
 * Design-time report viewer model whose empty constructor adds nothing beyond the base class.
 */
using Pelviria.Pro.WPF.ViewModels.Reports.Viewer;

namespace Pelviria.Pro.WPF.DesignTimeData.Reports.Viewer
{
    public class DesignTimeReportViewerViewModel : ReportViewerViewModel
    {
        public DesignTimeReportViewerViewModel()
        {
        }
    }
}
