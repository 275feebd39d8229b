/*
 * Page code-behind whose only work is to start its view model's Execute, awaiting it, once the
 * page has loaded.
 */
using System.Windows;
using System.Windows.Controls;
using BrisaTro.ViewModels;

namespace BrisaTro.Views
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
            // DataContext must hold a PageViewModelBase by the time Loaded fires, or this cast
            // fails.
            await ((PageViewModelBase)this.DataContext).Execute();
        }
    }
}
