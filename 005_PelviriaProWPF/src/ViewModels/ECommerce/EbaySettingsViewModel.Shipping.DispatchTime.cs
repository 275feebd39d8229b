/*
 * Pairs a dispatch time in days with the label shown for it.
 */
namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    public partial class EbaySettingsViewModel
    {
        public class DispatchTime
        {
            public int Days { get; set; }
            public string Description { get; set; }
        }
    }
}
