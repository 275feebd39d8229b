/*
 * Code-behind for the client path page. On load it awaits the view model's Execute. Its browse
 * button opens a folder picker seeded with the path currently shown and writes the chosen folder
 * back to the view model with a trailing backslash.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for ClientPathInfoPageView.xaml
    /// </summary>
    public partial class ClientPathInfoPageView : UserControl
    {
        public ClientPathInfoPageView()
        {
            InitializeComponent();
        }

        private async void ServerAndClientInfoPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((ViewModels.PageViewModelBase)DataContext).Execute();
        }

        private void btnClientPath_Click(object sender, RoutedEventArgs e)
        {
            var dlg = new Microsoft.WindowsAPICodePack.Dialogs.CommonOpenFileDialog();
            dlg.Title = "Choose Pelviria Pro Client Installation Folder";
            dlg.IsFolderPicker = true;
            // Both the initial and default directories come from the text box, so the picker opens
            // at the path currently shown.
            dlg.InitialDirectory = txtClientPath.Text;
            dlg.AddToMostRecentlyUsedList = false;
            dlg.AllowNonFileSystemItems = false;
            dlg.DefaultDirectory = txtClientPath.Text;
            dlg.EnsureFileExists = true;
            dlg.EnsurePathExists = true;
            dlg.EnsureReadOnly = false;
            dlg.EnsureValidNames = true;
            dlg.Multiselect = false;
            dlg.ShowPlacesList = true;

            // Cancelling the dialog leaves the current path untouched.
            if (dlg.ShowDialog() == Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogResult.Ok)
            {
                // With IsFolderPicker set, FileName holds the selected folder; a backslash is
                // appended before it is stored.
                var folder = dlg.FileName;
                ((ViewModels.ClientPathInfoPageViewModel)DataContext).ClientInstallPath = folder + @"\";
            }
        }
    }
}
