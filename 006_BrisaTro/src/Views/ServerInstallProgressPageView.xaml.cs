using System.Windows;
using System.Windows.Controls;
using BrisaTro.ViewModels;

namespace BrisaTro.Views
{
    /// <summary>
    /// Interaction logic for ServerInstallProgressPageView.xaml
    /// </summary>
    public partial class ServerInstallProgressPageView : UserControl
    {
        public ServerInstallProgressPageView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The server install starts as soon as the page loads.
        /// </summary>
        private async void ServerInstallProgressPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((PageViewModelBase)this.DataContext).Execute();
        }
    }
}
