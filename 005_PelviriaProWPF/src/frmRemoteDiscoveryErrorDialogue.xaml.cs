/*
 * Error dialogue that frmRemoteDiscovery shows when remote discovery throws. Its hyperlink hands
 * the URI to Process.Start and marks the event handled, and its button just closes the window.
 */
using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Navigation;

namespace Pelviria.Pro.WPF
{
    /// <summary>
    /// Interaction logic for frmRemoteDiscoveryErrorDialogue.xaml
    /// </summary>
    public partial class frmRemoteDiscoveryErrorDialogue : Window
    {
        public frmRemoteDiscoveryErrorDialogue()
        {
            InitializeComponent();
        }

        private void Hyperlink_OnRequestNavigate(object sender, RequestNavigateEventArgs e)
        {
            Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
            e.Handled = true;
        }

        private void button_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
