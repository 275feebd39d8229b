/*
 * Editor window for a VAT adjustment. The view model constructor exposes the model through
 * ViewModel and binds it as the DataContext, while the parameterless constructor sets neither.
 */
using System.Windows;

using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments;

namespace Pelviria.Pro.WPF.Views.Finance.VatReturns.Adjustments
{
    /// <summary>
    /// Interaction logic for VatAdjustmentEditorView.xaml
    /// </summary>
    public partial class VatAdjustmentEditorView : Window
    {
        public VatAdjustmentEditorViewModel ViewModel { get; set; }

        public VatAdjustmentEditorView()
        {
            InitializeComponent();
        }

        public VatAdjustmentEditorView(VatAdjustmentEditorViewModel viewModel)
        {
            InitializeComponent();

            // Kept on the window so code holding it can reach the model directly.
            this.ViewModel = viewModel;
            this.DataContext = viewModel;
        }
    }
}
