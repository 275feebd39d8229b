/*
 * Lets the user pick one company connection from Conns and hands it back through
 * SelectedConnection with DialogResult true. A CollectionViewSource resource shows only active
 * connections, sorted by company name and then by description. On load the default connection is
 * preselected. OK or a double-click closes the dialog with the current selection, and a separate
 * button opens the connection manager.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using Pelviria.Pro.WPF.Security;

namespace Pelviria.Pro.WPF
{
    /// <summary>
    /// Interaction logic for frmConnectionPicker.xaml
    /// </summary>
    public partial class frmConnectionPicker : Window
    {
        propName<object> PropName = IXTETOR.Helpers.PropName;

        #region constructors

        /// <summary>
        /// Conns stays null with this constructor, so it must be assigned before the window loads
        /// or Window_Loaded throws.
        /// </summary>
        public frmConnectionPicker(Authentication user)
        {
            InitializeComponent();
            User = user;
        }

        public frmConnectionPicker(Authentication user, Connections Conns)
        {

            this.Conns = Conns;
            User = user;
            // InitializeComponent must come before FindResource, because the
            // "ActiveConnectionsView" resource is defined in the XAML it loads.
            InitializeComponent();
            CollectionViewSource cvs = (CollectionViewSource)FindResource("ActiveConnectionsView");
            if (cvs != null)
            {
                cvs.Filter += ShowOnlyActiveConnectionsFilter;
                // DummyConn only gives the lambdas an instance to refer to and is never added to
                // the list.
                Connection DummyConn = new Connection();
                // The sort descriptions apply in the order they are added, so description only
                // decides between connections with the same company name.
                cvs.SortDescriptions.Add(new System.ComponentModel.SortDescription() { PropertyName = PropName(() => DummyConn.CompanyName), Direction = System.ComponentModel.ListSortDirection.Ascending });
                cvs.SortDescriptions.Add(new System.ComponentModel.SortDescription() { PropertyName = PropName(() => DummyConn.CompanyDescription), Direction = System.ComponentModel.ListSortDirection.Ascending });
            }
            cvs.Source = Conns;

        }

        #endregion

        #region properties

        public Connections Conns { get; set; }

        public Connection SelectedConnection { get; set; }

        public Authentication User { get; set; }

        #endregion

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (Conns == null) throw new Exception("Connections must be initialised before you can show this form!");
            var DefaultSettings = Conns.DefaultConnection();
            if (DefaultSettings != null) {
                lbCompanies.SelectedItem = DefaultSettings;
            }
        }

        private void lvCompanies_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            CloseAndReturnConnection();
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            if (lbCompanies.SelectedItems.Count == 0)
            {
                MessageBox.Show("Please select a company to open");
                return;
            }
            CloseAndReturnConnection();

        }

        /// <summary>
        /// Callers read SelectedConnection after ShowDialog returns true, and setting DialogResult
        /// requires the window to have been opened with ShowDialog.
        /// </summary>
        private void CloseAndReturnConnection()
        {
            SelectedConnection = (Connection)lbCompanies.SelectedItem;
            DialogResult = true;
            Close();
        }

        private void btnConnectionManager_Click(object sender, RoutedEventArgs e)
        {
         
            var window  = new frmConnectionManager(User, Conns);
            // Show is modeless, so the picker stays open while the manager runs. Both windows work
            // on the same Conns and User instances.
            window.Show();
        }

        private void ShowOnlyActiveConnectionsFilter(object sender, FilterEventArgs e)
        {
            Connection conn = e.Item as Connection;
            // Items that are not a Connection keep the default Accepted value. For a Connection
            // with IsActive false, Accepted becomes false and it is hidden.
            if (conn != null)
            {
                e.Accepted = conn.IsActive;
            }


        }

        private void lbCompanies_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

        }
    }
}
