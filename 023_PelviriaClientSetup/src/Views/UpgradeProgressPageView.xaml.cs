/*
 * Starts the upgrade page's work when the view loads by awaiting Execute on its data context. The
 * handler is async void because the Loaded event needs a void-returning handler.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for UpgradeProgressPageView.xaml
    /// </summary>
    public partial class UpgradeProgressPageView : UserControl
    {
        public UpgradeProgressPageView()
        {
            InitializeComponent();
        }

        private async void UpgradeProgressPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((ViewModels.PageViewModelBase)DataContext).Execute();
        }
    }
}
