using Pelviria.Pro.WPF.ViewModels.Debugging;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Debugging
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeTraceLogViewerViewModel : TraceLogViewerViewModel
    {
        /// <summary>
        /// Placeholder log text for the designer.
        /// </summary>
        public DesignTimeTraceLogViewerViewModel()
        {
            DebugLogText = "Some debug text...";
        }
    }
}
