using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Finance.VatReturns.Adjustments
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeVatAdjustmentEditorViewModel : VatAdjustmentEditorViewModel
    {
        /// <summary>
        /// Kept with no sample values so the designer shows the editor in its default, empty state.
        /// </summary>
        public DesignTimeVatAdjustmentEditorViewModel()
        {

        }
    }
}
