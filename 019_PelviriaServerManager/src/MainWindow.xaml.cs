/*
 * Hosts the server manager window, which lists the registered servers from the view model bound as
 * DataContext and drives the start, stop, licence, log and restore buttons for the selected one.
 * Button state is set in two places: the selection handler sets it from the item's current
 * statuses, and UpdateButtons runs on each ServerStatus assignment, which the view model's
 * one-second refresh makes on every tick. Licence changes launch the licenser and then signal this
 * server and every other registered server over named pipes. Restore stops the service, restores
 * the LocalDB database from a chosen .bak file and starts the service again.
 */
using Pelviria.Installation;
using Pelviria.ServerManager.IPC;
using Pelviria.ServerManager.ViewModels;
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Pelviria.ServerManager
{
    public partial class MainWindow
    {
        /// <summary>
        /// Created in the constructor and kept for the window's lifetime; its timer keeps
        /// refreshing every server's statuses.
        /// </summary>
        private ServerManagerViewModel ServerManagerViewModel;

        /// <summary>
        /// Receives each ServerStatus assignment from every ServerViewModel but acts only when
        /// sender is the selected item, so refreshes of other servers leave the buttons alone. It
        /// clears Start and Stop and enables Restore. It then enables Stop only for exactly
        /// "Running" and Start only for exactly "Stopped", so a status such as "Restoring..." or
        /// "Unknown" leaves both off.
        /// </summary>
        public void UpdateButtons(object sender, string serviceStatus)
        {
            if (lbServers.SelectedItems.Count > 0 && sender == lbServers.SelectedItem)
            {
                btnStop.IsEnabled = false;
                btnStart.IsEnabled = false;
                btnRestore.IsEnabled = true;
                if (serviceStatus == "Running")
                {
                    btnStop.IsEnabled = true;
                }
                if (serviceStatus == "Stopped")
                {
                    btnStart.IsEnabled = true;
                }
            }
        }

        /// <summary>
        /// The callback is handed to the view model before it builds its list, so every server
        /// created there reports status changes to this window.
        /// </summary>
        public MainWindow()
        {
            InitializeComponent();
            ServerManagerViewModel = new ServerManagerViewModel(UpdateButtons);
            DataContext = ServerManagerViewModel;
        }

        /// <summary>
        /// Stop is disabled before the request is sent so a second click can't repeat it; a later
        /// status refresh sets the buttons again through UpdateButtons to match the new state.
        /// </summary>
        private void StopRenvaTra()
        {
            if (lbServers.SelectedItems.Count == 0)
                return;

            btnStop.IsEnabled = false;
            ((ServerViewModel)lbServers.SelectedItem).Stop();
        }

        /// <summary>
        /// Same pattern as StopRenvaTra, used here to start the service.
        /// </summary>
        private void StartRenvaTra()
        {
            if (lbServers.SelectedItems.Count == 0)
                return;

            btnStart.IsEnabled = false;
            ((ServerViewModel)lbServers.SelectedItem).Start();
        }

        private void btnStop_Click(object sender, RoutedEventArgs e)
        {
            StopRenvaTra();
        }

        private void btnStart_Click(object sender, RoutedEventArgs e)
        {
            StartRenvaTra();
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Sets every selection-dependent button from the item's current statuses. Restore is
        /// turned off here and comes back on only when UpdateButtons next sees a status assignment
        /// for this item.
        /// </summary>
        private void lbServers_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (lbServers.SelectedItems.Count > 0)
            {
                var server = (ServerViewModel)lbServers.SelectedItem;

                btnRestore.IsEnabled = false;
                // Uninstall is offered only for an exact "OK"; any other value, including
                // "Unknown", offers install instead.
                if (server.LicenseStatus == "OK")
                {
                    btnUninstallLicense.IsEnabled = true;
                    btnInstallLicense.IsEnabled = false;
                }
                else
                {
                    btnUninstallLicense.IsEnabled = false;
                    btnInstallLicense.IsEnabled = true;
                }

                // A status containing "Duplicate" overrides the choice above and enables both
                // buttons, so either action can be taken.
                if (server.LicenseStatus.Contains("Duplicate"))
                {
                    btnUninstallLicense.IsEnabled = true;
                    btnInstallLicense.IsEnabled = true;
                }

                btnStop.IsEnabled = false;
                btnStart.IsEnabled = false;

                btnViewServerLog.IsEnabled = true;

                // Same exact-match rules as UpdateButtons: any other status leaves both Start and
                // Stop disabled.
                if (server.ServerStatus == "Running")
                {
                    btnStop.IsEnabled = true;
                }

                if (server.ServerStatus == "Stopped")
                {
                    btnStart.IsEnabled = true;
                }
            }
            else
            {
                // With nothing selected, only the log button is cleared; the other buttons keep
                // whatever state they already had.
                btnViewServerLog.IsEnabled = false;
            }
        }

        /// <summary>
        /// The licenser is started from the server's install folder with no arguments and its task
        /// is awaited, so the notification goes out only after Execute completes.
        /// </summary>
        private async void btnInstallLicense_Click(object sender, RoutedEventArgs e)
        {
            var server = (ServerViewModel)lbServers.SelectedItem;
            if (server == null)
                return;

            await new ProcessExecutor().Execute(Path.Combine(server.Path, "Pelviria Server Licenser.exe"), "", true, null);

            await NotifyServersLicenseChanged(server);
        }

        /// <summary>
        /// Launches the same executable with the same arguments as the install handler, then sends
        /// the same notification.
        /// </summary>
        private async void btnUninstallLicense_Click(object sender, RoutedEventArgs e)
        {
            var server = (ServerViewModel)lbServers.SelectedItem;
            if (server == null)
                return;

            await new ProcessExecutor().Execute(Path.Combine(server.Path, "Pelviria Server Licenser.exe"), "", true, null);

            await NotifyServersLicenseChanged(server);
        }

        /// <summary>
        /// The log path is built by plain concatenation, so it points inside the install folder
        /// only when server.Path ends with a separator; if the file is missing, nothing happens. No
        /// null check is made here, so this relies on the selection handler disabling the button
        /// when nothing is selected.
        /// </summary>
        private async void btnViewServerLog_Click(object sender, RoutedEventArgs e)
        {
            var server = (ServerViewModel)lbServers.SelectedItem;

            if (!File.Exists(server.Path + "Logs\\RenvaTra.log"))
                return;

            await new ProcessExecutor().Execute(server.Path + "Logs\\RenvaTra.log", "", true, null);
        }

        /// <summary>
        /// Sends LicenseChanged to this server first, holds a wait cursor for two seconds, then
        /// sends it to every other registered server of the same product type, skipping the entry
        /// whose Path equals this server's. Each send gives up silently if the pipe doesn't connect
        /// within 250 ms. An exception for one server is swallowed so the loop still reaches the
        /// rest.
        /// </summary>
        private async Task NotifyServersLicenseChanged(ServerViewModel thisServer)
        {
            var namedPipes = new ClientNamedPipes(thisServer.CompanyName, thisServer.CompanyDescription);
            namedPipes.NotifyServerLicenseChanged();

            // Restoring the cursor in finally keeps the window from being left with a wait cursor.
            var originalCursor = Cursor;
            try
            {
                Cursor = Cursors.Wait;

                await Task.Delay(TimeSpan.FromSeconds(2));
            }
            finally
            {
                Cursor = originalCursor;
            }

            var registrations = new Registrations(false);
            foreach (var registration in registrations.GetRegistrations().Where(x => x.ProductType == RegistrationData.ProductTypes.RenvaTra))
            {
                try
                {
                    // Skipped because this server was already notified before the delay.
                    if (registration.Path == thisServer.Path)
                        continue;

                    var companyName = registrations.GetServerCompanyNameByPath(registration.Path);
                    var companyDescription = registrations.GetServerCompanyDescriptionByPath(registration.Path);

                    var otherServerNamedPipes = new ClientNamedPipes(companyName, companyDescription);
                    otherServerNamedPipes.NotifyServerLicenseChanged();
                }
                catch (Exception) { }
            }
        }

        /// <summary>
        /// Restores the selected server's LocalDB database from a user-chosen backup after two
        /// prompts; cancelling either the file dialog or the confirmation leaves everything
        /// untouched.
        /// </summary>
        private void btnRestore_Click(object sender, RoutedEventArgs e)
        {
            if (lbServers.SelectedItems.Count == 0)
                return;

            var server = (ServerViewModel)lbServers.SelectedItem;

            if (server == null)
                return;

            MessageBox.Show("This action will restore the Database of the selected Pelviria Server from a previous backup." + Environment.NewLine + Environment.NewLine +
                            "When you click OK you will be shown a list of previous backups that you can restore from." + Environment.NewLine + Environment.NewLine,
                            "Restore Pelviria Server from Backup", MessageBoxButton.OK, MessageBoxImage.Exclamation);	

            // The data and backup folders sit beside the install folder. For a Path of
            // C:\X\Server\, the combined C:\X\Server\..\ resolves to C:\X\, giving C:\X\Backups
            // and C:\X\Data.
            var basePath = Path.GetFullPath(Path.Combine(server.Path, "..\\"));
            var backupPath = basePath + "Backups";
            var dataPath = basePath + "Data";
            // The connection attaches the .mdf in the Data folder to the LocalDB instance, so both
            // queries below run against that instance.
            var dbConnectionString = "data source=(LocalDB)\\mssqllocaldb;attachdbfilename=" + dataPath + "\\Pelviria.mdf;integrated security=True;multipleactiveresultsets=True;connect timeout=600;";
            // Lists the files inside the backup so their logical names can be fed to the MOVE
            // clauses of the restore.
            var sqlCmdMetaDataText = @"RESTORE FILELISTONLY FROM DISK = @backupFile";
            // Switches to master so the restore doesn't run from inside the target database.
            // SINGLE_USER WITH ROLLBACK IMMEDIATE drops other connections first, REPLACE
            // overwrites the existing database, and MULTI_USER reopens it afterwards. {0} is
            // filled with the database name before execution.
            var restoreDbSql = @"USE [master];
                    ALTER DATABASE [{0}] SET SINGLE_USER WITH ROLLBACK IMMEDIATE;
                    RESTORE DATABASE [{0}] 
                    FROM DISK = @backupFile 
                    WITH MOVE @databaseName TO @databaseFile,
                    MOVE @logName TO @logFile, 
                    REPLACE;
                    ALTER DATABASE [{0}] SET MULTI_USER;";

            var ofd = new System.Windows.Forms.OpenFileDialog
            {
                RestoreDirectory = false,
                InitialDirectory = backupPath.Replace("\\\\", "\\"),
                Title = "Select Pelviria Backup",
                Filter = "Pelviria Backup (*.bak)|*.*"
            };

            if (ofd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                if (MessageBox.Show($"You have chosen to restore the Pelviria Server Database using the backup set '{Path.GetFileName(ofd.FileName)}'." + Environment.NewLine + Environment.NewLine +
                                    "Any data that you entered into Pelviria since that backup was made will be lost." + Environment.NewLine + Environment.NewLine + 
                                    "We highly recommend that you backup your Pelviria Server via Pelviria Pro if you are able to, before you restore your Pelviria Server." + Environment.NewLine + Environment.NewLine + 
                                    "Click [OK] to immediately proceed with the restore process." + Environment.NewLine + Environment.NewLine,
                                    "Confirm Pelviria Server Restore", MessageBoxButton.OKCancel, MessageBoxImage.Exclamation) == MessageBoxResult.Cancel)
                {
                    return;
                }

                var backupFilename = ofd.FileName;

                if (!File.Exists(backupFilename))
                    return;

                try
                {
                    // OverrideCursor applies the wait cursor to the whole application until the
                    // finally block clears it, whether the restore succeeds or throws.
                    System.Windows.Application.Current.Dispatcher.Invoke(new Action(() => { Mouse.OverrideCursor = Cursors.Wait; }));

                    // The service is stopped before the database is replaced. The status is then
                    // set to "Restoring...", which also makes UpdateButtons leave Start and Stop
                    // disabled.
                    StopRenvaTra();

                    server.ServerStatus = "Restoring...";

                    var databaseName = string.Empty;
                    var logName = string.Empty;

                    using (var sqlConn = new SqlConnection(dbConnectionString))
                    {
                        using (var sqlCmd = new SqlCommand(sqlCmdMetaDataText, sqlConn))
                        {
                            sqlCmd.Parameters.AddWithValue("@backupFile", backupFilename);

                            if (sqlConn.State == ConnectionState.Closed)
                                sqlCmd.Connection.Open();

                            // Each row describes one file in the backup: Type "D" is a data file
                            // and "L" is the log file, and their LogicalName values become
                            // @databaseName and @logName. If a backup holds several data files,
                            // the last "D" row read wins.
                            SqlDataReader reader = sqlCmd.ExecuteReader();
                            while (reader.Read())
                            {
                                if (reader["Type"].ToString() == "D")
                                {
                                    databaseName = reader["LogicalName"].ToString();
                                    reader["PhysicalName"].ToString();
                                }
                                else if (reader["Type"].ToString() == "L")
                                {
                                    logName = reader["LogicalName"].ToString();
                                    reader["PhysicalName"].ToString();
                                }
                            }
                            reader.Close();
                        }

                        // The database is named by the full .mdf path. Doubling any ] keeps that
                        // name inside the [ ] brackets of the formatted SQL, so C:\a]b\Data\x.mdf
                        // becomes [C:\a]]b\Data\x.mdf].
                        restoreDbSql = string.Format(restoreDbSql, (dataPath + "\\Pelviria.mdf").Replace("]", "]]"));
                        using (var restoreCmd = new SqlCommand(restoreDbSql, sqlConn))
                        {
                            // The data and log files are moved onto the same Data-folder paths the
                            // connection string attaches, so the restored database replaces the
                            // existing files in place.
                            restoreCmd.Parameters.AddWithValue("@backupFile", backupFilename);
                            restoreCmd.Parameters.AddWithValue("@databaseName", databaseName);
                            restoreCmd.Parameters.AddWithValue("@databaseFile", dataPath + "\\Pelviria.mdf");
                            restoreCmd.Parameters.AddWithValue("@logName", logName);
                            restoreCmd.Parameters.AddWithValue("@logFile", dataPath + "\\Pelviria_log.ldf");

                            // The connection is normally still open from the file-list query; this
                            // check only opens it if it was closed.
                            if (sqlConn.State == ConnectionState.Closed)
                                restoreCmd.Connection.Open();
                            restoreCmd.ExecuteNonQuery();
                        }
                    }

                    // Reached only if the restore ran without throwing; on failure the service is
                    // left stopped and the exception text is shown.
                    StartRenvaTra();

                    System.Windows.Forms.MessageBox.Show("Database has been restored");
                }
                catch (Exception ex)
                {
                    System.Windows.Forms.MessageBox.Show(ex.ToString(), "Restore Failed");
                }
                finally
                {
                    System.Windows.Application.Current.Dispatcher.Invoke(new Action(() => { Mouse.OverrideCursor = null; }));
                }
            }
        }
    }
}
