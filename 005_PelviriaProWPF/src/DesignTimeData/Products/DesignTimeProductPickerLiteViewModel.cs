/*
 * Design-time subclass of the lite product picker view model. It builds a two-part prompt message
 * for the designer.
 */
using Pelviria.Pro.WPF.ViewModels.Products.ProductPickerLite;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Products
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeProductPickerLiteViewModel : ProductPickerLiteViewModel
    {
        public DesignTimeProductPickerLiteViewModel()
        {    
            Message = "Multiple products were found that match the specified Supplier SKU.";
            // The "\r\n\r\n" puts a blank line between the two sentences of the message.
            Message += "\r\n\r\nPlease select a product from the list below:";
        }
    }
}
