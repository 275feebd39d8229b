/*
 * Describes one shipping-type choice: its display label and whether it means collection in person.
 */
namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    public partial class EbaySettingsViewModel
    {
        public class ShippingType
        {
            public bool IsCollectInPersonType { get; set; }
            public string Description { get; set; }
        }
    }
}
