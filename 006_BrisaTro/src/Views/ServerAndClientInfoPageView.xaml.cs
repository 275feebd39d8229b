/*
 * Code-behind for the server and client path page. On load it runs the bound page's Execute, and
 * two buttons open folder pickers whose chosen paths are written back to the view model. Each
 * picker opens at the folder currently typed in its text box, and each chosen path gets a trailing
 * backslash.
 */
using System.Windows;
using System.Windows.Controls;
using BrisaTro.ViewModels;
using Microsoft.WindowsAPICodePack.Dialogs;

namespace BrisaTro.Views
{
    /// <summary>
    /// Interaction logic for ServerAndClientInfoPageView.xaml
    /// </summary>
    public partial class ServerAndClientInfoPageView : UserControl
    {
        public ServerAndClientInfoPageView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// async void because it is an event handler. DataContext must be a PageViewModelBase, or
        /// the cast throws.
        /// </summary>
        private async void ServerAndClientInfoPageView_OnLoaded(object sender, RoutedEventArgs e)
        {
            await ((PageViewModelBase)this.DataContext).Execute();
        }

        /// <summary>
        /// On OK, ServerDefaultPathSuffix is cleared to an empty string first, then
        /// ServerRootInstallPath is set to the chosen folder plus a backslash. For example, picking
        /// C:\Apps gives "C:\Apps\". DataContext must be a ServerAndClientInfoPageViewModel for
        /// these casts.
        /// </summary>
        private void btnServerPath_Click(object sender, RoutedEventArgs e)
        {
            // create the dialog
            var commonOpenFileDialog =
                new CommonOpenFileDialog {
                    Title = "Choose Pelviria Server Installation Folder",
                    IsFolderPicker = true,
                    InitialDirectory = txtServerPath.Text,
                    AddToMostRecentlyUsedList = false,
                    AllowNonFileSystemItems = false,
                    DefaultDirectory = txtServerPath.Text,
                    EnsureFileExists = true,
                    EnsurePathExists = true,
                    EnsureReadOnly = false,
                    EnsureValidNames = true,
                    Multiselect = false,
                    ShowPlacesList = true
                };

            // now show the dialog
            if (commonOpenFileDialog.ShowDialog() == CommonFileDialogResult.Ok)
            {
                ((ServerAndClientInfoPageViewModel)this.DataContext).ServerDefaultPathSuffix = "";
                ((ServerAndClientInfoPageViewModel)this.DataContext).ServerRootInstallPath = commonOpenFileDialog.FileName + @"\";
            }
        }

        /// <summary>
        /// Same picker for the client folder, but it sets only ClientInstallPath and has no suffix
        /// to clear.
        /// </summary>
        private void btnClientPath_Click(object sender, RoutedEventArgs e)
        {
            // create the dialog
            var commonOpenFileDialog =
                new CommonOpenFileDialog {
                    Title = "Choose Pelviria Pro Client Installation Folder",
                    IsFolderPicker = true,
                    InitialDirectory = txtClientPath.Text,
                    AddToMostRecentlyUsedList = false,
                    AllowNonFileSystemItems = false,
                    DefaultDirectory = txtClientPath.Text,
                    EnsureFileExists = true,
                    EnsurePathExists = true,
                    EnsureReadOnly = false,
                    EnsureValidNames = true,
                    Multiselect = false,
                    ShowPlacesList = true
                };

            // now show the dialog
            if (commonOpenFileDialog.ShowDialog() == CommonFileDialogResult.Ok)
                ((ServerAndClientInfoPageViewModel) this.DataContext).ClientInstallPath = commonOpenFileDialog.FileName + @"\";
        }
    }
}
