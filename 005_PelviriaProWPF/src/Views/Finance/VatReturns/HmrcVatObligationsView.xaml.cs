/*
 * Window for HMRC VAT obligations. The view model constructor stores the model in ViewModel, a
 * public field rather than a property, and binds it as the DataContext.
 */
using System.Windows;

using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;

namespace Pelviria.Pro.WPF.Views.Finance.VatReturns
{
    /// <summary>
    /// Interaction logic for HmrcVatObligationsView.xaml
    /// </summary>
    public partial class HmrcVatObligationsView : Window
    {
        public HmrcVatObligationsViewModel ViewModel;

        public HmrcVatObligationsView()
        {
            InitializeComponent();
        }

        public HmrcVatObligationsView(HmrcVatObligationsViewModel viewModel)
        {
            InitializeComponent();

            this.ViewModel = viewModel;
            this.DataContext = ViewModel;
        }
    }
}
