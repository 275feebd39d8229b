/*
 * Shows a progress bar while Connections.DiscoverAsync runs, starting discovery when the window
 * loads and closing the window when discovery finishes.
 */
using System;
using System.Threading;
using System.Windows;

namespace Pelviria.Pro.WPF.Views.Connections
{
    public partial class DiscoveryProgressView : Window
    {
        private readonly Pelviria.Pro.WPF.Connections.Connections _conns;

        private CancellationTokenSource cts = new CancellationTokenSource();

        public DiscoveryProgressView(Pelviria.Pro.WPF.Connections.Connections connections)
        {
            InitializeComponent();
            _conns = connections;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            // Cancels the source handed to the running discovery, then swaps in a fresh one that
            // the running call never sees.
            cts.Cancel();
            cts = new CancellationTokenSource();
        }

        private async void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Progress<int> is created on the UI thread, so its callback runs there and can set
            // ProgressBar1.
            var progress = new Progress<int>(s => ProgressBar1.Value = s);
            await _conns.DiscoverAsync(progress, cts);
            Close();
        }
    }
}
