/*
 * Window for a payment plan. The view model constructor keeps the model both as the DataContext
 * for bindings and in PaymentPlanViewModel for code that holds the window.
 */
using Pelviria.Pro.WPF.Classes;
using Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.Documents.FormatProviders.Html;

namespace Pelviria.Pro.WPF.Views.Finance.PaymentPlans
{
    /// <summary>
    /// Interaction logic for PaymentPlanView.xaml
    /// </summary>
    public partial class PaymentPlanView : Window
    {
        public PaymentPlanViewModel PaymentPlanViewModel { get; set; }

        public PaymentPlanView()
        {
            InitializeComponent();
        }

        public PaymentPlanView(PaymentPlanViewModel viewModel)
        {
            InitializeComponent();

            // With parameterless construction this property stays null.
            PaymentPlanViewModel = viewModel;
            
            this.DataContext = viewModel;
        }
    }
}
