/*
 * Loads the XAML of the root-assembly panel template; its handlers come from
 * OrderDetailPanelTemplateBase.
 */
using System.Windows;
using System.Windows.Controls;


namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor.Templates
{
    public partial class OrderDetailPanelRootAssemblyTemplate : OrderDetailPanelTemplateBase
    {
        public OrderDetailPanelRootAssemblyTemplate()
        {
            this.InitializeComponent();
        }
    }
}
