using System;
using System.Threading;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF
{
    /// <summary>
    /// Interaction logic for frmDiscoveryProgress.xaml
    /// </summary>
    public partial class frmDiscoveryProgress : Window
    {
        CancellationTokenSource cts = new CancellationTokenSource();
        private Connections Conns;

        public frmDiscoveryProgress(Connections Connections)
        {
            this.InitializeComponent();
            this.Conns = Connections;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            cts.Cancel();
            // The old source stays cancelled, so a fresh one is created for any later discovery
            // run.
            cts = new CancellationTokenSource();   //required because the Pelviria.LocalDiscovery project will remain in a cancelled state unless we reinitialize 'cts'
        }

        private async void Window_Loaded(object sender, RoutedEventArgs e)
        {
            
            // Progress<int> is created on the UI thread, so its updates to the bar are posted back
            // to that thread.
            var progressReporter = new Progress<int>(s => ProgressBar1.Value = s);
            await Conns.DiscoverAsync(progressReporter, cts);
            // The window closes when discovery ends, whether it finished or was cancelled.
            this.Close();
        }

    }
}
