/*
 * A tabbed wizard for a connection problem that offers two paths: confirming a server restore, or
 * confirming a copy under a changed company name or description. The tab headers are hidden, so
 * the Next and Back buttons drive every move between tabs, and rbRestore and rbCopy decide where
 * each button goes. The Authorise tab's checkboxes and any edited text are passed with the
 * database context to IXTETOR.Connections, and the Finished tab then closes the dialog with
 * DialogResult true.
 */
using System.Windows;
using System.Windows.Controls;
using IXTETOR.db;
using Pelviria.Pro.WPF.Connections;
using Pelviria.Pro.WPF.Security;

namespace Pelviria.Pro.WPF.Views.Connections
{
    public partial class ConnectionProblemWizardView : Window
    {
        private readonly Connection _conn;
        private readonly PelviriaEntities _ctx;

        /// <summary>
        /// Leaves _conn and _ctx unset; only the two-argument constructor loads the company
        /// details.
        /// </summary>
        public ConnectionProblemWizardView()
        {
            InitializeComponent();
        }

        public ConnectionProblemWizardView(Connection conn, PelviriaEntities ctx)
        {
            InitializeComponent();
            _conn = conn;
            _ctx = ctx;
            // The originals are stored before the text boxes are filled because filling them
            // raises TextChanged, and those handlers compare against these values.
            OriginalCompanyName = _conn.CompanyName;
            OriginalDescription = _conn.CompanyDescription;

            txtCompanyName.Text = OriginalCompanyName;
            txtDescription.Text = OriginalDescription;

            // A container style that collapses every tab header, so the user cannot click between
            // tabs.
            var style = new Style();
            style.Setters.Add(new Setter(VisibilityProperty, Visibility.Collapsed));
            TabControl1.ItemContainerStyle = style;
        }

        private string OriginalCompanyName { get; set; }

        private string OriginalDescription { get; set; }

        public Pelviria.Pro.WPF.Security.User User { get; set; }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            // Restore skips the copy/rename tab and goes straight to authorisation.
            if (rbRestore.IsChecked.GetValueOrDefault())
            {
                TabControl1.SelectedItem = thAuthorise;
            }

            if (rbCopy.IsChecked.GetValueOrDefault())
            {
                TabControl1.SelectedItem = thCopyRename;
            }
        }

        private void RenvaTraConfirmRestore()
        {
            IXTETOR.Connections.ConfirmServerRestore(cbAuthoriseLocal.IsChecked.GetValueOrDefault(),
                cbAuthoriseCloud.IsChecked.GetValueOrDefault(), _ctx);
        }

        private void RenvaTraConfirmCopy()
        {
            IXTETOR.Connections.ConfirmServerCopy(txtCompanyName.Text, txtDescription.Text,
                cbAuthoriseLocal.IsChecked.GetValueOrDefault(), cbAuthoriseCloud.IsChecked.GetValueOrDefault(), _ctx);
        }

        private void rbRestore_Checked(object sender, RoutedEventArgs e)
        {
            btnNextHome.IsEnabled = true;
        }

        private void rbCopy_Checked(object sender, RoutedEventArgs e)
        {
            btnNextHome.IsEnabled = true;
        }

        private void btnCopyRenameBack_Click(object sender, RoutedEventArgs e)
        {
            TabControl1.SelectedItem = thHome;
        }

        private void txtCompanyName_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Next on the copy tab is enabled only when the name or description differs from the
            // original: editing the description enables it, and typing the original text back
            // disables it again.
            btnCopyRestoreNext.IsEnabled =
                txtCompanyName.Text != OriginalCompanyName || txtDescription.Text != OriginalDescription;
        }

        private void txtDescription_TextChanged(object sender, TextChangedEventArgs e)
        {
            btnCopyRestoreNext.IsEnabled =
                txtCompanyName.Text != OriginalCompanyName || txtDescription.Text != OriginalDescription;
        }

        private void btnCopyRestoreNext_Click(object sender, RoutedEventArgs e)
        {
            TabControl1.SelectedItem = thAuthorise;
        }

        private void btnAuthoriseNext_Click(object sender, RoutedEventArgs e)
        {
            if (rbRestore.IsChecked.GetValueOrDefault())
            {
                // The confirm call runs before the move to Finished, so an exception from it
                // leaves the wizard on the Authorise tab.
                RenvaTraConfirmRestore();
                TabControl1.SelectedItem = thFinished;
            }

            if (rbCopy.IsChecked.GetValueOrDefault())
            {
                RenvaTraConfirmCopy();
                TabControl1.SelectedItem = thFinished;
            }
        }

        private void btnFinished_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
            Close();
        }

        private void btnAuthoriseBack_Click(object sender, RoutedEventArgs e)
        {
            // Back returns to the tab that led here: home for a restore, copy/rename for a copy.
            if (rbRestore.IsChecked.GetValueOrDefault())
            {
                TabControl1.SelectedItem = thHome;
            }

            if (rbCopy.IsChecked.GetValueOrDefault())
            {
                TabControl1.SelectedItem = thCopyRename;
            }
        }
    }
}
