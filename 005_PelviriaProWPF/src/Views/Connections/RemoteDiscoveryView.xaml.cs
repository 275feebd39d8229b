/*
 * Looks up servers registered in the cloud for a website user and adds a connection for each one
 * that answers. The click handler first checks the username and password against the website, then
 * locks the buttons and runs DiscoverRemoteServers. It closes the window whether discovery
 * succeeds or fails. Each connection found is given the server's public address and port and is
 * added to the shared Connections collection.
 */
using System;
using System.Diagnostics;
using System.Net;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Navigation;
using IXTETOR;
using IXTETOR.db;
using IXTETOR.Web;
using Unity;

namespace Pelviria.Pro.WPF.Views.Connections
{
    public partial class RemoteDiscoveryView : Window
    {
        private Pelviria.Pro.WPF.Connections.Connections Conns;

        public RemoteDiscoveryView()
        {
            InitializeComponent();
        }

        public RemoteDiscoveryView(Pelviria.Pro.WPF.Connections.Connections Connections)
        {
            InitializeComponent();
            Conns = Connections;
        }

        private async void BtnDiscover_OnClick(object sender, RoutedEventArgs e)
        {
            // On a failed check the window stays open with the fields intact so the user can
            // retry.
            if (!IoC.Container.Resolve<IPelviriaWebsiteSecurityProxy>()
                .AuthenticateUserAgainstPelviriaWebsite(txtUsername.Text, txtPassword.Password))
            {
                MessageBox.Show("Invalid Username or Password", "Access Denied", MessageBoxButton.OK,
                    MessageBoxImage.Hand);
                return;
            }

            var cursor = Cursor;
            try
            {
                btnCancel.IsEnabled = false;
                btnDiscover.IsEnabled = false;
                Cursor = Cursors.Wait;
                await DiscoverRemoteServers();
            }
            catch (Exception)
            {
                // Errors that escape DiscoverRemoteServers show the error dialog; after it and the
                // finally block, the window still closes.
                var view = new frmRemoteDiscoveryErrorDialogue();
                view.ShowDialog();
            }
            finally
            {
                btnCancel.IsEnabled = true;
                btnDiscover.IsEnabled = true;
                Cursor = cursor;
            }

            Close();
        }

        private void BtnCancel_OnClick(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private async Task DiscoverRemoteServers()
        {
            var servers = CloudDiscoveryServerProxy.GetServers(txtUsername.Text);

            if (servers != null)
            {
                foreach (var server in servers)
                    if (!(server.LastRegistered.AddDays(1) < DateTime.Now))
                    {
                        // The context is built outside the per-server try, so a bad address string
                        // makes IPAddress.Parse throw out of the loop to the click handler, ending
                        // discovery.
                        var ctx = RenvaTraConnector.AdHocContextWithTracking(IPAddress.Parse(server.PublicIPAddress),
                            server.Port, txtUsername.Text, txtPassword.Password,
                            Licensing.GetServerGuidMiddleCharacters(server.GUID));

                        try
                        {
                            var conn = await IXTETOR.Connections.DiscoverServerConnectionData(ctx);
                            if (conn != null)
                            {
                                conn.PublicIP = server.PublicIPAddress;
                                conn.PublicPort = server.Port;
                                Conns.AddConnectionToCollections(conn);
                            }
                        }
                        catch (Exception exc)
                        {
                            // A failure whose inner message is forbidden, in any letter case,
                            // deregisters this user from that server; every other failure is
                            // dropped and the loop moves on.
                            if (exc.InnerException?.Message.ToLower() == "forbidden")
                            {
                                CloudDiscoveryServerProxy.DeregisterUser(txtUsername.Text, server.GUID);
                            }
                        }
                    }
            }
        }

        private void Hyperlink_OnRequestNavigate(object sender, RequestNavigateEventArgs e)
        {
            // Passes the link's address to Process.Start and marks the event handled.
            Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
            e.Handled = true;
        }
    }
}
