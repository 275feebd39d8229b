/*
 * Code-behind for the order-detail panel template dictionaries. The root-product and component
 * templates derive from OrderDetailPanelTemplateBase, which is a ResourceDictionary that holds
 * their shared event handlers, and each derived constructor only loads its XAML. The two hyperlink
 * handlers pass a click on to the IOrderDetail bound to the clicked button.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using Telerik.Windows.Controls;
using TextBox = System.Windows.Controls.TextBox;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor.Templates
{
    public partial class OrderDetailPanelRootProductTemplate : OrderDetailPanelTemplateBase
    {
        public OrderDetailPanelRootProductTemplate()
        {
            this.InitializeComponent();
        }
    }

    public partial class OrderDetailPanelComponentTemplate : OrderDetailPanelTemplateBase
    {
        public OrderDetailPanelComponentTemplate()
        {
            this.InitializeComponent();
        }
    }

    /// <summary>
    /// Deriving from ResourceDictionary lets a template dictionary carry code-behind handlers;
    /// IsDragging is a plain auto-property with no change notification.
    /// </summary>
    public class OrderDetailPanelTemplateBase : ResourceDictionary
    {
        public bool IsDragging { get; set; }

        protected void TextBox_PreviewDrop(object sender, DragEventArgs e)
        {
        }

        protected void TextBox_PreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {

        }

        protected void TextBox_MouseLeave(object sender, MouseEventArgs e)
        {
        }

        protected void TextBox_OnPreviewMouseMove(object sender, MouseEventArgs e)
        {

        }

        protected void TextBox_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
        }

        protected void TextBox_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
        }

        protected void Image_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
          
        }

        /// <summary>
        /// Every step of the chain is null-conditional: a sender that is not a RadHyperlinkButton,
        /// or one whose DataContext is not an IOrderDetail, makes the click a no-op.
        /// </summary>
        public void OnPurchasingHyperlinkClicked(object sender, RoutedEventArgs e)
        {
            (((sender as RadHyperlinkButton)?.DataContext as IOrderDetail))?.ShowOpenPurchases();
        }
        /// <summary>
        /// Uses the same guard as the handler above, but calls ShowOnOrderPurchases instead.
        /// </summary>
        public void OnOnOrderHyperlinkClicked(object sender, RoutedEventArgs e)
        {
            (((sender as RadHyperlinkButton)?.DataContext as IOrderDetail))?.ShowOnOrderPurchases();
        }

        protected void TextBox_GiveFeedback(object sender, GiveFeedbackEventArgs e)
        {
        }

        protected void Grid_OnGiveFeedback(object sender, GiveFeedbackEventArgs e)
        {
        }

        private IOrderDetail GetOrderDetail(TextBox textBox)
        {
            return (IOrderDetail)textBox.DataContext;
        }
    }
}
