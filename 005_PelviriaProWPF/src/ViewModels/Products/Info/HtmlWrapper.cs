/*
 * Wraps a single settable HTML string in an object.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Info
{
    public class HtmlWrapper
    {
        public string Html { get; set; }
    }
}
