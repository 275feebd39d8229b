/*
 * Internal design-time progress window model, preset to 33 percent with a sample title and label
 * so the bar and its text show in the designer.
 */
using Pelviria.Pro.WPF.ViewModels.Generic;

namespace Pelviria.Pro.WPF.DesignTimeData.Generic
{
    internal class DesignTimeGenericProgressWindowViewModel : GenericProgressWindowViewModel
    {
        public DesignTimeGenericProgressWindowViewModel()
        {
            ProgressPercentage = 33;
            WindowTitle = "Doing Some Generic Task...";
            LabelText = "Carrying out some long running tasks - please wait...";
        }
    }
}
