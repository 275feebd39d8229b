/*
 * Code-behind for a discount dialog that edits loyalty-points, fixed and percentage order
 * discounts through a bound DiscountFormViewModel. The view-model constructor trims the layout
 * when loyalty points are disabled. The OK handler sets blank fields to zero and then checks the
 * loyalty, fixed and percentage discounts in that order. At the first failure it shows a warning,
 * focuses that box and stays open. On success it negates the fixed discount and closes with a true
 * dialog result.
 */
using System.Windows;

using System.Windows.Controls;


using Pelviria.Pro.WPF.ViewModels.Orders;

namespace Pelviria.Pro.WPF.Views.Orders
{
    /// <summary>
    /// Interaction logic for DiscountForm.xaml
    /// </summary>
    public partial class DiscountForm
    {
        /// <summary>
        /// Set only by the view-model constructor; the OK handler reads and writes its discount
        /// properties directly, so that constructor must have been used.
        /// </summary>
        public DiscountFormViewModel ViewModel { get; private set; }

        public DiscountForm()
        {
            InitializeComponent();
        }

        public DiscountForm(DiscountFormViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = viewModel;

            // With loyalty points off, both loyalty panels collapse, the left column becomes 2.5
            // star wide and the element named MainWindow gets a fixed height of 191.
            if (!ViewModel.LoyaltyPointsEnabled)
            {
                LoyaltyPointsDiscountStackpanel.Visibility = System.Windows.Visibility.Collapsed;
                LoyaltyPointsSpendStackpanel.Visibility = System.Windows.Visibility.Collapsed;

                GridLength left = new GridLength(2.5, GridUnitType.Star);
                LeftColumnDefinition.Width = left;

                MainWindow.Height = 191;
            }
        }

        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            // discountMax caps the percentage discount at 100; discountMin is not a lower bound
            // but the -1 multiplier applied to the fixed discount on success.
            int discountMax = 100;
            int discountMin = -1;


            // A blank box is written back as "0" and its view-model value reset to 0, so the parse
            // below succeeds and the range checks see zero.
            if (string.IsNullOrEmpty(LoyaltyDiscountTextBox.Text))
            {
                LoyaltyDiscountTextBox.Text = "0";
                ViewModel.LoyaltyPointsDiscountAmount = 0;
            }
            
            if (string.IsNullOrEmpty(FixedDiscountTextBox.Text))
            {
                FixedDiscountTextBox.Text = "0";
                ViewModel.FixedOrderDiscount = 0;
            }

            if (string.IsNullOrEmpty(PercentageDiscountTextBox.Text))
            {
                PercentageDiscountTextBox.Text = "0";
                ViewModel.PercentageOrderDiscount = 0;
            }

            decimal number;

            // TryParse only checks that the text is a number; the parsed value is discarded and
            // the range checks use the bound view-model properties.
            if (!decimal.TryParse(LoyaltyDiscountTextBox.Text, out number))
            {
                MessageBox.Show("Loyalty Points Discount is not a valid number.", "Loyalty Points Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                LoyaltyDiscountTextBox.Focus();
                LoyaltyDiscountTextBox.SelectAll();
                return;
            }
            else
            {
                // Only the increase over the original loyalty discount must be covered by
                // available points. Example: original 10, new 25, available 12 gives 15 and is
                // rejected; new 20 gives 10 and passes. A null operand makes the comparison false,
                // so the check passes.
                decimal? differenceInLoyaltyDiscountValue = ViewModel.LoyaltyPointsDiscountAmount - ViewModel.OriginalLoyaltyPointsDiscountAmount;

                if (differenceInLoyaltyDiscountValue > ViewModel.CustomerAvailableLoyaltyPointsValue)
                {
                    MessageBox.Show("Loyalty Points Discount cannot be for more than the customer has available to spend.", "Loyalty Points Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                    LoyaltyDiscountTextBox.Focus();
                    LoyaltyDiscountTextBox.SelectAll();
                    return;
                }
                else if (ViewModel.LoyaltyPointsDiscountAmount < 0)
                {
                    MessageBox.Show("The loyalty points discount cannot be less than zero.", "Loyalty Points Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                    LoyaltyDiscountTextBox.Focus();
                    LoyaltyDiscountTextBox.SelectAll();
                    return;
                }
            }

            if (!decimal.TryParse(FixedDiscountTextBox.Text, out number))
            {
                MessageBox.Show("Fixed Discount is not a valid number.", "Fixed Discount Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                FixedDiscountTextBox.Focus();
                FixedDiscountTextBox.SelectAll();
                return;
            }
            else if (ViewModel.FixedOrderDiscount > ViewModel.OrderGrossTotal)
            {
                MessageBox.Show("The fixed discount cannot be for more than the total value of the order.", "Fixed Discount Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                FixedDiscountTextBox.Focus();
                FixedDiscountTextBox.SelectAll();
                return;
            }
            else if (ViewModel.FixedOrderDiscount < 0)
            {
                MessageBox.Show("The fixed discount cannot be less than zero.", "Fixed Discount Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                FixedDiscountTextBox.Focus();
                FixedDiscountTextBox.SelectAll();
                return;
            }

            if (!decimal.TryParse(PercentageDiscountTextBox.Text, out number))
            {
                MessageBox.Show("Percentage Discount is not a valid number.", "Percentage Discount Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                PercentageDiscountTextBox.Focus();
                PercentageDiscountTextBox.SelectAll();
                return;
            }
            else if (ViewModel.PercentageOrderDiscount < 0)
            {
                MessageBox.Show("The percentage discount cannot be less than zero.", "Percentage Discount Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                PercentageDiscountTextBox.Focus();
                PercentageDiscountTextBox.SelectAll();
                return;
            }
            else if (ViewModel.PercentageOrderDiscount > discountMax)
            {
                MessageBox.Show("The percentage discount cannot be greater than 100.", "Percentage Discount Error", MessageBoxButton.OK, MessageBoxImage.Warning);
                PercentageDiscountTextBox.Focus();
                PercentageDiscountTextBox.SelectAll();
                return;
            }

            // Runs after every check, so validation sees the positive value; 5 is stored as -5.
            ViewModel.FixedOrderDiscount = ViewModel.FixedOrderDiscount * discountMin;

            // Setting DialogResult requires the window to have been opened with ShowDialog.
            DialogResult = true;

            Close();
        }
    }
}
