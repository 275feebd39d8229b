/*
 * Window that lists saved server connections and lets the user add, discover, delete, mark as
 * default or edit them, all by changing the Connections collection bound to lbCompanies. Editing
 * needs an Authentication for that server: CurrentUser is reused when its connection GUID matches,
 * otherwise a login dialog supplies one. The user must then hold edit permission before fresh
 * connection data is loaded into the editor.
 */
using Pelviria.Pro.WPF.Security;
using System;
using System.Windows;
using System.Windows.Input;

namespace Pelviria.Pro.WPF
{
    /// <summary>
    /// Interaction logic for frmConnectionManager.xaml
    /// </summary>
    public partial class frmConnectionManager : Window
    {       
        public Connections Conns { get; set; }
        public Authentication CurrentUser { get; set; }
        public Authentication TemporaryUser { get; set; }
   
        /// <summary>
        /// With no list passed, a new Connections is created and currentUser kept; with a list
        /// passed, currentUser is not stored, so CurrentUser starts null and the first edit asks
        /// for a login.
        /// </summary>
        public frmConnectionManager(Authentication currentUser, Connections Conns = null)
        {
            if (Conns == null)
            {
                this.Conns = new Connections();
                CurrentUser = currentUser;
            }
            else
            {
                this.Conns = Conns;
            }      

            InitializeComponent();

            this.lbCompanies.ItemsSource = this.Conns;

            // The empty-list notice is shown here and again whenever discovery or deletion leaves
            // the list empty.
            if (this.Conns.Count == 0)
            {
                tbNoConnections.Visibility = Visibility.Visible;
            }
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Conns has a public setter, so this catches it being cleared between construction and
            // showing the window.
            if (Conns == null)
            {
                throw new Exception("Connections must be initialised before you can show this form!");
            }
        }

        private void lbCompanies_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            Connection selectedConnection = (Connection)this.lbCompanies.SelectedItem;

            // Selection becomes null, for example after the selected item is deleted; the buttons
            // then keep the state the delete handler gave them.
            if (selectedConnection == null)
            {
                return;
            }
            
            btnEdit.IsEnabled = true;

            btnDelete.IsEnabled = true;

            // Marking a connection that is already default, or a hidden one, as default is not
            // offered.
            btnDefault.IsEnabled = !selectedConnection.DefaultConnection && !selectedConnection.Hidden;
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            frmConnectionEditor frmConnectionEditor = new frmConnectionEditor(null);
            bool? result = frmConnectionEditor.ShowDialog();

            // The new connection is added only when the editor returned OK and the list does not
            // already contain it.
            if (result == true && !Conns.Contains(frmConnectionEditor.Conn))
            {
                Conns.Add(frmConnectionEditor.Conn);
            }
        }

        private void btnDefault_Click(object sender, RoutedEventArgs e)
        {
            Connection selectedConnection = (Connection)this.lbCompanies.SelectedItem;

            Conns.SetDefaultConnection(selectedConnection);

            btnDefault.IsEnabled = false;
        }

        private void btnDiscover_Click(object sender, RoutedEventArgs e)
        {
            // Buttons are disabled before discovery and the list is sorted after it; both
            // discovery dialogs add to the same Conns.
            btnDefault.IsEnabled = false;
            btnDelete.IsEnabled = false;
            btnEdit.IsEnabled = false;
            tbNoConnections.Visibility = Visibility.Hidden;

            // Remote discovery is optional and runs before the local network scan.
            if (MessageBox.Show("Pelviria will scan your local network for Pelviria Servers." + Environment.NewLine + Environment.NewLine + "Would you also like Pelviria to search for Remote Pelviria Servers online?", "Choose Discovery Options", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
            {
                frmRemoteDiscovery frm = new frmRemoteDiscovery(Conns);
                frm.ShowDialog();
            }

            frmDiscoveryProgress c = new frmDiscoveryProgress(Conns);
            c.ShowDialog();
            Conns.Sort();

            if (Conns.Count == 0)
            {
                tbNoConnections.Visibility = Visibility.Visible;
            }
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to DELETE the selected Connection?","Delete Connection", MessageBoxButton.YesNo,MessageBoxImage.Question) == MessageBoxResult.Yes)
            {
                this.Conns.Delete((Connection)this.lbCompanies.SelectedItem);
                btnEdit.IsEnabled = false;
                btnDefault.IsEnabled = false;
                btnDelete.IsEnabled = false;
            }

            // Checked whether or not the deletion was confirmed.
            if (Conns.Count == 0)
            {
                tbNoConnections.Visibility = Visibility.Visible;
            }
        }

        private async void btnEdit_Click(object sender, RoutedEventArgs e)
        {
            Connection Conn = (Connection)this.lbCompanies.SelectedItem;

            if (Conn == null)
            {
                return;
            }

            // First get authentication if needed:
            string CurrentUserGuiId = "Unknown";

            // Unknown remains only when CurrentUser is null, which already forces a login below.
            if (CurrentUser != null)
            {
                CurrentUserGuiId = CurrentUser.Connection.GUID;
            }

            // A login is needed when no user is held or the held user belongs to a different
            // server.
            if (CurrentUser == null || Conn.GUID != CurrentUserGuiId)
            {
                TemporaryUser = new Authentication(Conn, true);

                frmLogin fln = new frmLogin(Conn);
                bool? res = fln.ShowDialog();

                // A false dialog result abandons the edit; otherwise fln.User replaces CurrentUser
                // for later edits.
                if (res == false)
                {
                    return;
                }
                
                CurrentUser = fln.User;
            }

            // The permission check on the connection uses the user assigned here.
            Conn.User = CurrentUser;

            // has the current user got permission to edit the server?
            if (!Conn.UserHasPermissionEditServer())
            {
                MessageBox.Show("You do not have permission to edit the selected server.", "Access Denied", MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }            

            Mouse.OverrideCursor = Cursors.Wait;
            
            // Refresh errors are swallowed so the editor still opens with the data already held,
            // and the finally block always restores the default cursor.
            try
            {
                await Conn.RefreshConnectionData();
            }
            catch
            {
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
            
            frmConnectionEditor c = new frmConnectionEditor(Conn);
            c.ShowDialog();

        }
    }
}
