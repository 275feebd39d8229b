/*
 * Walks the user through a problem with one connection as a tabbed wizard whose tab headers are
 * hidden, so only its buttons move between pages. On the home page the user picks restore or copy.
 * Restore goes straight to the authorise page, while copy first shows a page for editing the
 * company name and description. The authorise page passes the local and cloud check boxes, plus
 * Conn's ad hoc context, to IXTETOR.Connections.ConfirmServerRestore or ConfirmServerCopy, then
 * shows the finished page, which closes with DialogResult true.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF
{
    /// <summary>
    /// Interaction logic for frmConnectionProblemWizard.xaml
    /// </summary>
    public partial class frmConnectionProblemWizard
    {
        #region members

        /// <summary>
        /// Assigned only by the constructor that takes a connection, and both confirm methods read
        /// it.
        /// </summary>
        Connection Conn;

        #endregion

        #region properties

        /// <summary>
        /// Baselines for the copy page: its Next button stays disabled until the text boxes differ
        /// from these.
        /// </summary>
        private string OriginalCompanyName { get; set; }
        private string OriginalDescription { get; set; }

        public Pelviria.Pro.WPF.Security.Authentication User { get; set; }

        #endregion

        #region constructors

        public frmConnectionProblemWizard()
        {
            this.InitializeComponent();
        }

        public frmConnectionProblemWizard(Connection conn)
        {
            this.InitializeComponent();
            this.Conn = conn;
            OriginalCompanyName = conn.CompanyName;
            OriginalDescription = conn.CompanyDescription;
            txtCompanyName.Text = OriginalCompanyName;
            txtDescription.Text = OriginalDescription;

            // Collapsing every TabItem hides the headers, while the selected item's content still
            // shows. Navigation therefore depends on setting TabControl1.SelectedItem in code.
            var s1 = new Style();
            s1.Setters.Add(new Setter(TabItem.VisibilityProperty, Visibility.Collapsed));
            TabControl1.ItemContainerStyle = s1;
        }

        #endregion

        /// <summary>
        /// btnNextHome is enabled only once a radio button is checked, so one of these branches
        /// normally runs.
        /// </summary>
        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            if (rbRestore.IsChecked == true)
            {
                TabControl1.SelectedItem = thAuthorise;
            }
            if (rbCopy.IsChecked == true)
            {
                TabControl1.SelectedItem = thCopyRename;
            }
        }

        private void RenvaTraConfirmRestore()
        {
            IXTETOR.Connections.ConfirmServerRestore(cbAuthoriseLocal.IsChecked == true, cbAuthoriseCloud.IsChecked == true, Conn.AdHocContext());
        }

        /// <summary>
        /// Reads the edited name and description straight from the text boxes at confirm time.
        /// </summary>
        private void RenvaTraConfirmCopy()
        {
            string name = txtCompanyName.Text;
            string description = txtDescription.Text;
            IXTETOR.Connections.ConfirmServerCopy(name, description, cbAuthoriseLocal.IsChecked == true, cbAuthoriseCloud.IsChecked == true, Conn.AdHocContext());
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



        /// <summary>
        /// Both text handlers run the same comparison, so editing either box re-checks both. With
        /// originals "A" and "B", typing "A2" enables Next, and changing it back to "A" disables it
        /// again.
        /// </summary>
        private void txtCompanyName_TextChanged(object sender, TextChangedEventArgs e)
        {

            if ((txtCompanyName.Text != OriginalCompanyName) || (txtDescription.Text !=  OriginalDescription))
            {
                btnCopyRestoreNext.IsEnabled = true;
            } 
            else 
            {
                btnCopyRestoreNext.IsEnabled = false;
            }
        }

        private void txtDescription_TextChanged(object sender, TextChangedEventArgs e)
        {
            if ((txtCompanyName.Text != OriginalCompanyName) || (txtDescription.Text != OriginalDescription))
            {
                btnCopyRestoreNext.IsEnabled = true;
            }
            else
            {
                btnCopyRestoreNext.IsEnabled = false;
            }
        }


        private void btnCopyRestoreNext_Click(object sender, RoutedEventArgs e)
        {
            TabControl1.SelectedItem = thAuthorise;
        }

        /// <summary>
        /// The finished page is shown only after the confirm call returns, so an exception from it
        /// leaves the wizard on the authorise page.
        /// </summary>
        private void btnAuthoriseNext_Click(object sender, RoutedEventArgs e)
        {
            if (rbRestore.IsChecked == true)
            {
                RenvaTraConfirmRestore();
                TabControl1.SelectedItem = thFinished;
            }
            if (rbCopy.IsChecked == true)
            {
                RenvaTraConfirmCopy();
                TabControl1.SelectedItem = thFinished;
            }
        }

        private void btnFinished_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = true;
            this.Close();
        }

        /// <summary>
        /// Back returns to the page the user came from: home for restore, the copy page for copy.
        /// </summary>
        private void btnAuthoriseBack_Click(object sender, RoutedEventArgs e)
        {
            
            if (rbRestore.IsChecked == true)
            {
                TabControl1.SelectedItem = thHome;
            }
            if (rbCopy.IsChecked == true)
            {
                TabControl1.SelectedItem = thCopyRename;
            }
        }

    }
}
