/*
 * Finds servers registered online for a website user and adds their connections to Conns. The
 * entered credentials are checked first, and a failed check leaves the window open. Each server
 * that registered within the last day gets an ad hoc context from its public address and port, and
 * the connection data read through it is stored with that address and port. An exception from the
 * discovery as a whole shows frmRemoteDiscoveryErrorDialogue, and the window then closes either
 * way.
 */
using System;
using System.Diagnostics;
using System.Net;
using System.Net.Http;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Navigation;
using System.Windows.Threading;
using IXTETOR;
using Pelviria.Pro.WPF.Security;

namespace Pelviria.Pro.WPF {
  /// <summary>
  /// Interaction logic for frmRemoteDiscovery.xaml
  /// </summary>
  public partial class frmRemoteDiscovery : Window {
    private Connections Conns;

    public frmRemoteDiscovery() {
      InitializeComponent();
    }

    public frmRemoteDiscovery(Connections Connections) {
      this.InitializeComponent();
      this.Conns = Connections;
    }

    private async void BtnDiscover_OnClick(object sender, RoutedEventArgs e) {
      var authenticator = new Authentication(null, false);
      if (!authenticator.AuthenticateUserAgainstPelviriaWebsite(txtUsername.Text, txtPassword.Password)) {
        MessageBox.Show("Invalid Username or Password", "Access Denied", MessageBoxButton.OK, MessageBoxImage.Stop);
        return;
      }
      //record the cursor state
      Cursor originalCursor = this.Cursor;

      // Disabling both buttons stops a second click from starting another run while the await is
      // pending, and finally re-enables them and restores the cursor.
      try {
        btnCancel.IsEnabled = false;
        btnDiscover.IsEnabled = false;
        this.Cursor = Cursors.Wait;
        await DiscoverRemoteServers();
      } catch (Exception) {
        frmRemoteDiscoveryErrorDialogue frmDialog = new frmRemoteDiscoveryErrorDialogue();
        frmDialog.ShowDialog();
      } finally {
        btnCancel.IsEnabled = true;
        btnDiscover.IsEnabled = true;
        this.Cursor = originalCursor; 
      }
      this.Close();
    }

    private void BtnCancel_OnClick(object sender, RoutedEventArgs e) {
      this.Close();
    }

    private async Task DiscoverRemoteServers() {
        var info = CloudDiscoveryServerProxy.GetServers(txtUsername.Text);

        if (info != null) {
          foreach (Server server in info) {
            // Example: a server last registered 30 hours ago gives LastRegistered plus one day
            // earlier than now, so it is skipped.
            if (server.LastRegistered.AddDays(1) < DateTime.Now) continue; //Server must have registered within 01 day to confirm it is genuinely available
            // IPAddress.Parse is outside the inner try, so an unparseable address ends the whole
            // loop and reaches the catch in BtnDiscover_OnClick.
            var ctx = IXTETOR.RenvaTraConnector.AdHocContextWithTracking(IPAddress.Parse(server.PublicIPAddress), server.Port, txtUsername.Text, txtPassword.Password, IXTETOR.Licensing.GetServerGuidMiddleCharacters((server.GUID)));
            // A failure for one server is swallowed, and the loop continues with the next.
            try {
              var tmp = await IXTETOR.Connections.DiscoverServerConnectionData(ctx);
              if (tmp != null) {
                tmp.PublicIP = server.PublicIPAddress;
                tmp.PublicPort = server.Port;
                this.Conns.AddConnectionToCollections(tmp);
              }
            }
            catch (Exception) {

            }
          }
        }

    }


    /// <summary>
    /// Marking the event handled stops WPF navigation from also acting on the link after
    /// Process.Start receives its absolute URI.
    /// </summary>
    private void Hyperlink_OnRequestNavigate(object sender, RequestNavigateEventArgs e) {
      Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
      e.Handled = true;
    }

  }
}
