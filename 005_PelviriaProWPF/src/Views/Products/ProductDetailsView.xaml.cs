/*
 * Code-behind for the product details panel that focuses the description box when its view model
 * asks, and warns the user when an assembly is marked for publishing. Loaded and Unloaded attach
 * and detach the focus handler on the DataContext view model. The publish check box click runs a
 * chain of guards before the warning callout is shown. Every handler casts DataContext to
 * ProductDetailsViewModel, so the view must be bound to that type.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.Classes.Callouts;
using Pelviria.Pro.WPF.ViewModels.Products.Details;

namespace Pelviria.Pro.WPF.Views.Products
{
    public partial class ProductDetailsView : UserControl
    {
        private readonly ProductDetailsViewModel _viewModel;
        private const string PublishAssemblyCalloutId = "ProductDetailsView.PublishAssemblyWarning";

        public ProductDetailsView()
        {
            InitializeComponent();
        }

        private void ProductDetailsView_OnFocusDefaultControl(object sender, EventArgs e)
        {
            DescriptionTextBox.Focus();
        }

        public ProductDetailsView(ProductDetailsViewModel viewModel)
        {
            InitializeComponent();
            _viewModel = viewModel;
            DataContext = viewModel;
        }

        private void ProductDetailsView_OnLoaded(object sender, RoutedEventArgs e)
        {
            var viewModel = (ProductDetailsViewModel) DataContext;
            // Removing before adding keeps a single subscription, since Loaded can fire again each
            // time the control re-enters the visual tree.
            viewModel.OnFocusDefaultControl -= ProductDetailsView_OnFocusDefaultControl;
            viewModel.OnFocusDefaultControl += ProductDetailsView_OnFocusDefaultControl;
        }

        private void UserControl_Unloaded(object sender, RoutedEventArgs e)
        {
            ((ProductDetailsViewModel) DataContext).OnFocusDefaultControl -= ProductDetailsView_OnFocusDefaultControl;
        }

        private void ShowOpenImageButtonCallout()
        {
            if (((ProductDetailsViewModel) DataContext).User.IsDialogueIgnored(PublishAssemblyCalloutId))
            {
                return;
            }

            var callout = new GenericCallout();
            callout.ShowGeneric(this, PublishCheckBox, "Assemblies can only be published to the price list. Publishing to eCommerce websites is not supported for assemblies.", PublishAssemblyCalloutId, 260, 140, false);
        }

        private void PublishCheckBox_Click(object sender, RoutedEventArgs e)
        {
            if (!PublishCheckBox.IsChecked.GetValueOrDefault())
            {
                return;
            }

            // Clicks before the view model reports Initialised are ignored, and so are products
            // without an AssemblyIdDefaultVersion. Only checking the box on an initialised
            // assembly reaches the warning.
            if (!((ProductDetailsViewModel) DataContext).Initialised)
            {
                return;
            }

            if (!((ProductDetailsViewModel) DataContext).Product.AssemblyIdDefaultVersion.HasValue)
            {
                return;
            }
            ShowOpenImageButtonCallout();
        }
    }
}
