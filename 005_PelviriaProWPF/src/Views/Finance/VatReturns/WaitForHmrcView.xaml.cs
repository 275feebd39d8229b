/*
 * Waiting window bound to a WaitForHmrcViewModel. The view model constructor keeps the model in
 * ViewModel and as the DataContext for bindings, while the parameterless constructor sets neither.
 */
using System.Windows;

using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;

namespace Pelviria.Pro.WPF.Views.Finance.VatReturns
{
    /// <summary>
    /// Interaction logic for WaitForHmrcView.xaml
    /// </summary>
    public partial class WaitForHmrcView : Window
    {
        public WaitForHmrcViewModel ViewModel { get; set; }

        public WaitForHmrcView()
        {
            InitializeComponent();
        }

        public WaitForHmrcView(WaitForHmrcViewModel viewModel)
        {
            InitializeComponent();

            ViewModel = viewModel;
            this.DataContext = ViewModel;
        }
    }
}
