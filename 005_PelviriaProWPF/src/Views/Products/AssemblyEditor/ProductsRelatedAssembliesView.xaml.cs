/*
 * Code-behind for a related-assemblies window: the view-model passed in becomes both ViewModel and
 * the data context, and a preview double-click runs that view-model's OpenSelectedProductCommand
 * with a null parameter.
 */
using System.Windows;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Products.AssemblyEditor
{
    public partial class ProductsRelatedAssembliesView : Window
    {
        public ProductsRelatedAssembliesViewModel ViewModel { get; set; }

        /// <summary>
        /// Leaves ViewModel and DataContext unset, so only the XAML is loaded.
        /// </summary>
        public ProductsRelatedAssembliesView()
        {
            this.InitializeComponent();
        }

        public ProductsRelatedAssembliesView(ProductsRelatedAssembliesViewModel viewModel)
        {
            this.InitializeComponent();
            this.ViewModel = viewModel;
            this.DataContext = viewModel;
        }

        private void Control_OnPreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            this.ViewModel.OpenSelectedProductCommand.Execute(null);
        }
    }
}
