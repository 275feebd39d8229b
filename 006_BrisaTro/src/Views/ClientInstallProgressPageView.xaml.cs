using System.Windows;
using System.Windows.Controls;
using BrisaTro.ViewModels;

namespace BrisaTro.Views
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

        /// <summary>
        /// The client install starts as soon as the page loads.
        /// </summary>
        private async void ClientInstallProgressPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((PageViewModelBase)this.DataContext).Execute();
        }
    }
}
