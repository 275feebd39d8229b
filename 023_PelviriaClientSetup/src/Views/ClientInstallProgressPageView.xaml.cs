/*
 * Starts the install as soon as the page loads by awaiting Execute on its data context. The cast
 * requires that context to be a page view model.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for ClientInstallProgressPageView.xaml
    /// </summary>
    public partial class ClientInstallProgressPageView : UserControl
    {
        public ClientInstallProgressPageView()
        {
            InitializeComponent();
        }

        private async void ClientInstallProgressPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((ViewModels.PageViewModelBase)DataContext).Execute();
        }
    }
}
