/*
 * Sub-assembly detail panel whose code-behind only builds its markup, deriving from
 * OrderDetailPanelTemplateBase.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor.Templates
{
    /// <summary>
    /// Interaction logic for OrderDetailPanelSubAssemblyTemplate.xaml
    /// </summary>
    public partial class OrderDetailPanelSubAssemblyTemplate : OrderDetailPanelTemplateBase
    

    {
        public OrderDetailPanelSubAssemblyTemplate()
        {
            InitializeComponent();
        }

    }
}
