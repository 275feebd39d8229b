/*
 * Reacts to focus and text events on the cost price box of a ProductPricingView and updates flags
 * on its view model's SharedViewModel. The first time focus leaves the box, it sets the initial
 * cost price for a new product and records that this has happened. A zero cost price is replaced
 * by the default zero-cost value each time focus leaves.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Products.Pricing;
using Pelviria.Shared;

namespace Pelviria.Pro.WPF.Views.Products;

public partial class ProductPricingView
{
    public ProductPricingView()
    {
        InitializeComponent();
    }
    
    private void CostPriceTextBox_TextChanged(object sender, TextChangedEventArgs e)
    {
        var viewModel = GetViewModel();
        if (viewModel == null) return;
        // Only typing while the box has focus counts as a user edit; a text change made while it
        // is unfocused sets the flag false.
        viewModel.SharedViewModel.CostPriceEditedByUser = CostPriceTextBox.IsFocused;
    }

    private void CostPriceTextBox_LostFocus(object sender, RoutedEventArgs e)
    {
        var viewModel = GetViewModel();
        //If cost price amount is 0 then set to default zero cost price
        if (viewModel.SharedViewModel.CostPrice.ToDoubleSafe() == 0)
        {
            viewModel.SharedViewModel.UpdateZeroCostPrice();
        }
        // Once the initial price has been entered, later focus losses stop here, so the steps
        // below run a single time.
        if (viewModel.SharedViewModel.UserHasEnteredInitialCostPrice)  return;
        viewModel.SharedViewModel.CostPriceEditedByUser = false;
        viewModel.SharedViewModel.UserIsEnteringInitialValueForNewProduct = false;
        viewModel.SharedViewModel.SetInitialCostPriceForNewProduct();
        viewModel.SharedViewModel.UserHasEnteredInitialCostPrice = true;
    }

    private ProductPricingViewModel GetViewModel() => DataContext as ProductPricingViewModel;

    private void CostPriceTextBox_OnGotFocus(object sender, RoutedEventArgs e)
    {
        var viewModel = GetViewModel();
        if (viewModel == null) return;
        if (viewModel.SharedViewModel.UserHasEnteredInitialCostPrice) return;
        viewModel.SharedViewModel.UserIsEnteringInitialValueForNewProduct = true;
    }

    private void UIElement_OnPreviewMouseUp(object sender, MouseButtonEventArgs e)
    {
        GetViewModel().SharedViewModel.UserEditedCostPriceChangesSellPrice = true;
    }
}
