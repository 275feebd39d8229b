/*
 * Removes one client installation in order: it awaits the process manager's kill call, deletes the
 * install folder unless the path contains "WinForms", deletes the registration found by the same
 * path, and then removes the desktop shortcuts. Every step reports through the status callback
 * passed to the constructor, and fixed half-second delays separate the steps.
 */
using Pelviria.Uninstaller.ViewModels;
using Microsoft.Win32;
using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Controls;

namespace Pelviria.Uninstaller.Classes
{
    public class ClientUninstaller
    {

        InstallationItem InstallationItem;
        public Action<string> UpdateStatus;

        /// <summary>
        /// The callback is stored before its first use, so passing null makes the constructor throw
        /// on the initialising message.
        /// </summary>
        public ClientUninstaller(InstallationItem installationItem, Action<string> statusCallback)
        {
            this.UpdateStatus = statusCallback;
            InstallationItem = installationItem;
            UpdateStatus.Invoke($"Initialising Pelviria Pro Client Uninstaller...");
        }
        public async Task Uninstall()
        {
            // Shutdown the client
            UpdateStatus.Invoke($"Stopping Pelviria Client Processes...");
            Installation.ClientProcessManager processManager = new Installation.ClientProcessManager();
            await processManager.KillPelviriaProClientProcesses();
            await Task.Delay(500);

            // Delete the client folder
            if (!InstallationItem.Path.Contains("WinForms"))
            {
                UpdateStatus.Invoke($"Deleting files...");
                // A folder that is already gone is skipped, so the registration and shortcut steps
                // still run for it.
                if (Directory.Exists(InstallationItem.Path))
                {
                    // The whole install folder is deleted recursively; any locked file is reported
                    // and the rest of this item still runs.
                    try
                    {
                        Directory.Delete(InstallationItem.Path, recursive: true);
                    }
                    catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                    {
                        UpdateStatus.Invoke($"Some files could not be deleted: {ex.Message}");
                    }
                }
                await Task.Delay(500);
            }

            // Delete registrations
            UpdateStatus.Invoke($"Deleting registration...");

            Installation.Registrations registrationManager = new Installation.Registrations();
            // The lookup uses the same Path as the folder step, so it also runs for "WinForms"
            // paths whose files were left in place.
            var reg = registrationManager.GetRegistrationByPath(InstallationItem.Path);
            registrationManager.DeleteRegistrationData(reg);
            // File.Delete does nothing for a missing file, so the shortcut loop after this delay
            // succeeds when either name is absent.
            await Task.Delay(500);

            // Delete the desktop shortcut: BrisaTro names it "Pelviria Pro", the V5 client setup "Pelviria Pro V5"
            foreach (var shortcut in new[] { "Pelviria Pro.lnk", "Pelviria Pro V5.lnk" })
                File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), shortcut));
        }
    }
}
