/*
 * Code-behind for the product info editor window; whenever the tab selection changes, it points
 * the help link at the selected tab's help address.
 */
using System;
using Pelviria.Pro.WPF.ViewModels.Products.Info.Editor;
using Pelviria.WPF.Framework.ViewModels;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Products
{
    /// <summary>
    ///     Interaction logic for ProductInfoEditorView.xaml
    /// </summary>
    public partial class ProductInfoEditorView : System.Windows.Window
    {
        public ProductInfoEditorView()
        {
            InitializeComponent();
        }

        public ProductInfoEditorView(ProductInfoEditorViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = ViewModel;
        }

        public ProductInfoEditorViewModel ViewModel { get; set; }

        private void RadTabControl_SelectionChanged(object sender, RadSelectionChangedEventArgs e)
        {
            // The selected tab must hold a ContentControl whose Content is a ViewModelBase, and
            // HelpButtonUrl must be an absolute URI, or the cast or the Uri constructor throws.
            var vm = (ViewModelBase) ((System.Windows.Controls.ContentControl) RadTabControl.SelectedContent).Content;
            HelpLink.NavigateUri = new Uri(vm.HelpButtonUrl);
        }
    }
}
