/*
 * Chooses the data template for an order-detail panel from two OrderDetail flags, IsAssembly and
 * IsRootItem, mapping each of the four combinations to one template property.
 */
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor.Templates
{
    public class OrderDetailPanelTemplateSelector : DataTemplateSelector
    {
        public OrderDetailPanelTemplateSelector()
        {
        }

        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            // Null or any non-OrderDetail item returns null. For an OrderDetail the four checks
            // cover every combination; for example, IsAssembly true with IsRootItem false returns
            // SubAssembly.
            if (item is OrderDetail)
            {
                var detail = item as OrderDetail;
                if (detail.IsAssembly && detail.IsRootItem)
                {
                    return RootAssembly;
                }

                if (detail.IsAssembly && !detail.IsRootItem)
                {
                    return SubAssembly;
                }

                if (!detail.IsAssembly && detail.IsRootItem)
                {
                    return RootProduct;
                }

                if (!detail.IsAssembly && !detail.IsRootItem)
                {
                    return Component;
                }
            }
            return null;
        }

        /// <summary>
        /// These properties stay null until assigned, and an unassigned one makes its case return
        /// null.
        /// </summary>
        public DataTemplate RootAssembly { get; set; }
        public DataTemplate SubAssembly { get; set; }
        public DataTemplate RootProduct { get; set; }
        public DataTemplate Component { get; set; }
    }
}
