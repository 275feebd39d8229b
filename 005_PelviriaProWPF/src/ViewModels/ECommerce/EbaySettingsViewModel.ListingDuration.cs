/*
 * Pairs a listing-duration code with the label shown for it.
 */
namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    public partial class EbaySettingsViewModel
    {
        public class ListingDuration
        {
            public string Id { get; set; }
            public string Description { get; set; }
        }
    }
}
