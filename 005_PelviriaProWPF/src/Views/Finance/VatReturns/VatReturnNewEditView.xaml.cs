using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Pelviria.Pro.WPF.Views.Finance.VatReturns
{
    /// <summary>
    /// Interaction logic for VatReturnNewEditView.xaml
    /// </summary>
    public partial class VatReturnNewEditView : Window
    {
        public VatReturnNewEditView()
        {
            InitializeComponent();
        }

        public VatReturnNewEditView(ViewModels.Finance.VatReturns.VatReturnNewEditViewModel viewModel)
        {
            InitializeComponent();

            this.DataContext = viewModel;           
        }

        /// <summary>
        /// Runs the view model's closing command (its save prompt) and lets the window close.
        /// </summary>
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            ((ViewModels.Finance.VatReturns.VatReturnNewEditViewModel)DataContext).ClosingCommand.Execute(null);
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            PrintGrid(MainContainer);
        }

        private void PrintGrid(Grid grid)
        {
            PrintDialog printDialog = new PrintDialog();
            // Prints only when the user confirms the dialog; cancelling leaves the grid untouched.
            if (printDialog.ShowDialog() == true)
            {
                //get selected printer capabilities
                System.Printing.PrintCapabilities capabilities = printDialog.PrintQueue.GetPrintCapabilities(printDialog.PrintTicket);

                //get scale of the print wrt to screen of WPF visual
                double scale = System.Math.Min(capabilities.PageImageableArea.ExtentWidth / grid.ActualWidth, capabilities.PageImageableArea.ExtentHeight /
                               grid.ActualHeight);

                //Transform the Visual to scale
                var initalTransform = grid.LayoutTransform;
                // The smaller of the two ratios keeps the whole grid on one page. For example, a
                // 700-wide page and a 1400-wide grid give 0.5, even if the height would allow
                // more.
                grid.LayoutTransform = new ScaleTransform(scale, scale);
                var initialSzie = new System.Windows.Size(grid.ActualWidth, grid.ActualHeight);
                var printSize = new System.Windows.Size(capabilities.PageImageableArea.ExtentWidth, capabilities.PageImageableArea.ExtentHeight);

                // Create a size for the print.
                grid.Measure(printSize);

                // Lays the grid out at the printer's imageable origin so margins the printer
                // cannot reach are skipped.
                grid.Arrange(new System.Windows.Rect(new System.Windows.Point(capabilities.PageImageableArea.OriginWidth, capabilities.PageImageableArea.OriginHeight), printSize));

                //now print the visual to printer to fit on the one page.
                printDialog.PrintVisual(grid, "Print Results");

                //apply the initial transform back
                grid.LayoutTransform = initalTransform;

                //restore initial size
                grid.Measure(initialSzie);
                // Re-measures at the saved on-screen size so the window layout returns to normal
                // after printing.
                grid.Arrange(new System.Windows.Rect(new System.Windows.Point(0, 0), initialSzie));
            }
        }
    }
}
