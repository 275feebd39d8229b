/*
 * Runs the detection page's Execute when the view loads, so the check for existing installations
 * and the move to the next page begin without user input.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for DetectExistingInstallationsPageView.xaml
    /// </summary>
    public partial class DetectExistingInstallationsPageView : UserControl
    {
        public DetectExistingInstallationsPageView()
        {
            InitializeComponent();
        }

        private async void DetectExistingInstallationsPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((ViewModels.PageViewModelBase)DataContext).Execute();
        }
    }
}
