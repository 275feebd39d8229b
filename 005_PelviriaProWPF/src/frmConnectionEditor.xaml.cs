/*
 * Edits one Connection in a dialog whose controls bind directly to it, so typed values change the
 * connection at once. The constructor snapshots the editable fields and calls AcceptChanges, which
 * gives HasChanges a baseline. OK and Apply validate and save only when something changed, and
 * Cancel writes the snapshot back. A null argument starts a new connection with most fields locked
 * until Discover succeeds. On load, a decommissioned connection opens the problem wizard and
 * rediscovers its settings before saving them to the registry.
 */
using System;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Pelviria.Pro.WPF
{
    public partial class frmConnectionEditor : Window
    {
        private string originalCompanyName;
        private string originalCompanyDescription;
        private bool originalAuthorisedLocal;
        private bool originalAuthorisedCloud;
        private bool originalHidden;
        private bool originalDefaultConnection;
        private IPAddress originalLocalIP;
        private Int32? originalLocalPort;
        private IPAddress originalPublicIP;
        private Int32? originalPublicPort;

        public Connection Conn { get; set; }

        public frmConnectionEditor(Connection Conn)
        {
            // With no connection given, a blank one is created, and company, description,
            // authorisation, hidden and default are disabled.
            if (Conn == null)
            {
                Conn = new Connection();
                this.Conn = Conn;
                // InitializeComponent creates the controls, so it must run before the IsEnabled
                // lines below.
                InitializeComponent();

                // Don't allow any settings other than server, port, GUID and two roots
                // Force user to discover settings
                txtCompanyName.IsEnabled = false;
                txtDescription.IsEnabled = false;
                cbAuthoriseLocal.IsEnabled = false;
                cbAuthoriseCloud.IsEnabled = false;
                cbHidden.IsEnabled = false;
                cbDefault.IsEnabled = false;
            }
            else
            {
                this.Conn = Conn;
                InitializeComponent();
            }

            // Marks the current state as unchanged, so HasChanges reflects only edits made in this
            // dialog.
            Conn.AcceptChanges();

            this.DataContext = Conn;

            // These ten values are what btnCancel_Click writes back.
            originalCompanyName = Conn.CompanyName;
            originalCompanyDescription = Conn.CompanyDescription;
            originalAuthorisedLocal = Conn.AuthorisedLocal;
            originalAuthorisedCloud = Conn.AuthorisedCloud;
            originalHidden = Conn.Hidden;
            originalDefaultConnection = Conn.DefaultConnection;
            originalLocalIP = Conn.LocalIP;
            originalLocalPort = Conn.LocalPort;
            originalPublicIP = Conn.PublicIP;
            originalPublicPort = Conn.PublicPort;
        }

        private async void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Only DecommissionedConnection opens the wizard; other statuses open the editor as it
            // is.
            if (Conn != null && Conn.Status == IXTETOR.Server.Statuses.DecommissionedConnection)
            {
                await LaunchConnectionProblemFixerWizard();
            }
        }

        private async System.Threading.Tasks.Task LaunchConnectionProblemFixerWizard()
        {
            frmConnectionProblemWizard wizard = new frmConnectionProblemWizard(Conn);
            // ShowDialog returns bool?, so only an explicit true goes on to rediscovery.
            if (wizard.ShowDialog() == true)
            {
                if (await DoDiscovery())
                {
                    // Saved only when discovery reports success.
                    Conn.SaveToRegistry();
                }
            }
        }

        private async System.Threading.Tasks.Task<bool> DoDiscovery()
        {
            // The wait cursor is reset in finally, so an exception from discovery does not leave
            // it stuck.
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                return await Conn.RefreshConnectionData();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        private async System.Threading.Tasks.Task<bool> DoTest()
        {
            // Uses the same cursor handling as DoDiscovery; the result only chooses the success or
            // failure message.
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                return await Conn.TestConnectionData();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        private async void btnDiscover_Click(object sender, RoutedEventArgs e)
        {
            // Discover button used to initially discover connection parameters 
            // based on the hard coded server address(es), so all parameters are enabled
            if (await DoDiscovery())
            {

                // Company name and description stay disabled, yet Validate still requires their
                // boxes to be non-empty, so they must already hold values from the connection.
                cbAuthoriseLocal.IsEnabled = true;
                cbAuthoriseCloud.IsEnabled = true;
                cbHidden.IsEnabled = true;
                cbDefault.IsEnabled = true;
            }
        }

        private async void btnTest_Click(object sender, RoutedEventArgs e)
        {
            // Tests the current parameters entered
            if (await DoTest())
            {
                MessageBox.Show("Connection test success.");
            }
            else
            {
                MessageBox.Show("Connection test failed.");
            }
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            // An unchanged connection skips validation and saving; AcceptChanges below still runs
            // in both cases.
            if (Conn.HasChanges)
            {
                if (!Validate())
                {
                    return;
                }

                Save();
            }
            Conn.AcceptChanges();
            // Setting DialogResult to true is what ShowDialog returns to the caller.
            this.DialogResult = true;
            this.Close();
        }

        private void btnApply_Click(object sender, RoutedEventArgs e)
        {
            if (Conn.HasChanges)
            {
                if (!Validate())
                {
                    return;
                }

                Save();
            }
            // Apply keeps the window open; after AcceptChanges, a second Apply with no new edits
            // saves nothing.
            Conn.AcceptChanges();
        }

        /// <summary>
        /// Checks run in a fixed order and stop at the first failure, focusing the box at fault:
        /// names first, then at least one endpoint field, each IP paired with its port, and finally
        /// IP and port formats.
        /// </summary>
        private bool Validate()
        {
            if (String.IsNullOrEmpty(txtCompanyName.Text))
            {
                MessageBox.Show("Company Name cannot be blank.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                txtCompanyName.Focus();
                return false;
            }

            if (String.IsNullOrEmpty(txtDescription.Text))
            {
                MessageBox.Show("Description cannot be blank.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                txtDescription.Focus();
                return false;
            }

            // Fails only when all four endpoint boxes are empty; filling any one of them moves the
            // check on to the pairing rules below.
            if (String.IsNullOrEmpty(txtLocalIP.Text) && String.IsNullOrEmpty(txtLocalPort.Text) && String.IsNullOrEmpty(txtPublicIP.Text) && String.IsNullOrEmpty(txtPublicPort.Text))
            {
                MessageBox.Show("At least one IP address and port must be specified.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                txtLocalIP.Focus();
                return false;
            }

            if (!String.IsNullOrEmpty(txtLocalIP.Text) && String.IsNullOrEmpty(txtLocalPort.Text))
            {
                MessageBox.Show("Local Port cannot be blank.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                txtLocalPort.Focus();
                return false;
            }

            if (!String.IsNullOrEmpty(txtLocalPort.Text) && String.IsNullOrEmpty(txtLocalIP.Text))
            {
                MessageBox.Show("Local IP cannot be blank.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                txtLocalIP.Focus();
                return false;
            }

            if (!String.IsNullOrEmpty(txtPublicIP.Text) && String.IsNullOrEmpty(txtPublicPort.Text))
            {
                MessageBox.Show("Public Port cannot be blank.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                txtPublicPort.Focus();
                return false;
            }

            if (!String.IsNullOrEmpty(txtPublicPort.Text) && String.IsNullOrEmpty(txtPublicIP.Text))
            {
                MessageBox.Show("Public IP cannot be blank.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                txtPublicIP.Focus();
                return false;
            }

            if (!String.IsNullOrEmpty(txtLocalIP.Text))
            {
                if (!IPAddress.TryParse(txtLocalIP.Text, out IPAddress ip))
                {
                    MessageBox.Show("Local IP is not a valid IP Address.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                    txtLocalIP.Focus();
                    return false;
                }
            }

            if (!String.IsNullOrEmpty(txtPublicIP.Text))
            {
                if (!IPAddress.TryParse(txtPublicIP.Text, out IPAddress ip))
                {
                    MessageBox.Show("Public IP is not a valid IP Address.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                    txtPublicIP.Focus();
                    return false;
                }
            }

            if (!String.IsNullOrEmpty(txtLocalPort.Text))
            {
                // TryParse rejects text that is not a whole number or that exceeds 65535, such as
                // 70000; 0 parses and is caught by the next check.
                if (!UInt16.TryParse(txtLocalPort.Text, out UInt16 port))
                {
                    MessageBox.Show("Local Port must be a number between 1 and 65535.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                    txtLocalPort.Focus();
                    return false;
                }
                else
                {
                    // Convert.ToUInt16 cannot throw here, because TryParse just succeeded on the
                    // same text.
                    if (Convert.ToUInt16(txtLocalPort.Text) == 0)
                    {
                        MessageBox.Show("Local Port must be a number between 1 and 65535.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                        txtLocalPort.Focus();
                        return false;
                    }
                }
            }

            if (!String.IsNullOrEmpty(txtPublicPort.Text))
            {
                if (!UInt16.TryParse(txtPublicPort.Text, out UInt16 port))
                {
                    MessageBox.Show("Public Port must be a number between 1 and 65535.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                    txtPublicPort.Focus();
                    return false;
                }
                else
                {
                    if (Convert.ToUInt16(txtPublicPort.Text) == 0)
                    {
                        MessageBox.Show("Public Port must be a number between 1 and 65535.", "Invalid Input", MessageBoxButton.OK, MessageBoxImage.Stop);
                        txtPublicPort.Focus();
                        return false;
                    }
                }
            }

            return true;
        }

        private void Save()
        {
            try
            {
                // A failed server save shows a message, but the registry save below still runs, so
                // the settings are kept locally either way.
                Conn.SaveToServer();
            }
            catch (Exception)
            {
                MessageBox.Show("The connection settings could not be saved to the Pelviria server at the specified IP address and port." +
                                Environment.NewLine + Environment.NewLine +
                                "Check that there is an Pelviria server at the specified IP address and port using the Test button.", "Server Unreachable", MessageBoxButton.OK, MessageBoxImage.Stop);
            }
            Conn.SaveToRegistry();
        }

        private void cbHidden_Checked(object sender, RoutedEventArgs e)
        {
            // A hidden connection cannot stay default: Default is cleared and disabled while
            // Hidden is checked.
            cbDefault.IsChecked = false;
            cbDefault.IsEnabled = !(bool)cbHidden.IsChecked;
        }

        private void cbHidden_Unchecked(object sender, RoutedEventArgs e)
        {
            // Re-enables Default without restoring its earlier check.
            cbDefault.IsEnabled = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            // The controls write straight into Conn, so cancelling has to put the snapshot values
            // back; nothing is saved to the registry or the server here.
            Conn.CompanyName = originalCompanyName;
            Conn.CompanyDescription = originalCompanyDescription;
            Conn.AuthorisedLocal = originalAuthorisedLocal;
            Conn.AuthorisedCloud = originalAuthorisedCloud;
            Conn.Hidden = originalHidden;
            Conn.DefaultConnection = originalDefaultConnection;
            Conn.LocalIP = originalLocalIP;
            Conn.LocalPort = originalLocalPort;
            Conn.PublicIP = originalPublicIP;
            Conn.PublicPort = originalPublicPort;
        }

        private void btnTestPublic_Click(object sender, RoutedEventArgs e)
        {
            MessageBox.Show("Not yet implemented.");
        }

        private void btnDiscoverPublic_Click(object sender, RoutedEventArgs e)
        {
            MessageBox.Show("Not yet implemented.");
        }
    }
}
