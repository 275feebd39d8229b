/*
 * Page code-behind that starts and awaits its view model's Execute as soon as the page loads.
 */
using System.Windows;
using System.Windows.Controls;
using BrisaTro.ViewModels;

namespace BrisaTro.Views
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

        /// <summary>
        /// WPF raises Loaded again whenever the control is re-added to the visual tree, which runs
        /// Execute again.
        /// </summary>
        private async void UpgradeProgressPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((PageViewModelBase)this.DataContext).Execute();
        }
    }
}
