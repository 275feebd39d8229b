/*
 * Keeps the host view type given to its constructor in a private field, and exposes no other
 * members.
 */
namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    using Shared;
    using static Shared.View;
    using Pelviria.WPF.Framework.Commands;

    public class ProductSalesReportViewHostModel
    {
        private readonly Views _hostType;

        public ProductSalesReportViewHostModel(Views hostType)
        {
            _hostType = hostType;
        }
    }
}
