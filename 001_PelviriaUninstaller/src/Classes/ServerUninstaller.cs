/*
 * Removes one server installation in order: it reads the company name and description registered
 * for the path, uses them to stop and then delete the service, deletes the tree two folders above
 * the path unless the path contains "WinForms", deletes the registration and removes the shortcut.
 * RecursiveDelete keeps anything under a path containing "backups" and copies files out of folders
 * named "data" before deleting them. Failures on single files or folders are traced and never stop
 * the uninstall.
 */
using Pelviria.Installation;
using Pelviria.Uninstaller.ViewModels;
using Microsoft.Win32;
using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Controls;

namespace Pelviria.Uninstaller.Classes
{
    public class ServerUninstaller
    {
        InstallationItem InstallationItem;
        public Action<string> UpdateStatus;

        public ServerUninstaller(InstallationItem installationItem, Action<string> statusCallback)
        {
            this.UpdateStatus = statusCallback;
            InstallationItem = installationItem;
            UpdateStatus.Invoke($"Initialising Pelviria Server Uninstaller...");
        }
        public async Task Uninstall()
        {
            // Shutdown the server
            UpdateStatus.Invoke($"Stopping Pelviria Server...");
            Installation.Registrations registrationManager = new Installation.Registrations();
            // Both values are read while the registration still exists, because it is deleted only
            // after the service steps that need them.
            var companyName = registrationManager.GetServerCompanyNameByPath(InstallationItem.Path);
            var companyDesc = registrationManager.GetServerCompanyDescriptionByPath(InstallationItem.Path);
            Installation.ServerService serviceManager = new Installation.ServerService(companyName, companyDesc);
            await serviceManager.StopServer();
            await Task.Delay(500);

            // Delete the service
            UpdateStatus.Invoke($"Deleting Service...");
            await serviceManager.DeleteService();
            await Task.Delay(500);

            // Delete the server & client
            if (!InstallationItem.Path.Contains("WinForms"))
            {
                // Two levels up from Path: for C:\Root\Site\Server\Bin the first parent is
                // C:\Root\Site\Server, so serverDir becomes C:\Root\Site.
                string serverDir = Directory.GetParent(InstallationItem.Path).Parent.FullName;

                UpdateStatus.Invoke($"Deleting files...");

                if (Directory.Exists(serverDir))
                {
                    DirectoryInfo baseDir = new DirectoryInfo(serverDir);
                    RecursiveDelete(baseDir);
                }
                await Task.Delay(500);
            }


            // Delete registrations
            UpdateStatus.Invoke($"Deleting registration...");

            var reg = registrationManager.GetRegistrationByPath(InstallationItem.Path);
            registrationManager.DeleteRegistrationData(reg);
            await Task.Delay(500);

            // Delete the desktop shortcut
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Pelviria Server Manager.lnk"));
        }

        /// <summary>
        /// Only files inside subfolders are deleted, never files lying directly in baseDir, so
        /// baseDir itself can only be removed when it holds no files.
        /// </summary>
        private void RecursiveDelete(DirectoryInfo baseDir)
        {
            if (!baseDir.Exists)
                return;

            foreach (var dir in baseDir.EnumerateDirectories())
            {
                // The test is on the full path, so a "backups" folder keeps its whole subtree, and
                // if baseDir's own path contains "backups" nothing below it is touched.
                if (!dir.FullName.ToLower().Contains("backups"))
                {
                    var filesInDir = dir.GetFiles();
                    foreach (var file in filesInDir)
                    {
                        try
                        {
                            if (dir.Name.ToLower() == "data")
                            {
                                // For example, baseDir\data\a.db is copied to
                                // baseDir\Backups\a.db, overwriting any older copy. If that folder
                                // does not exist, the copy throws and the file is kept.
                                var destination = Path.Combine(Path.Combine(dir.Parent.FullName, "Backups"), file.Name);
                                File.Copy(file.FullName, destination, true);
                            }
                            file.Delete();
                        }
                        catch (System.Exception ex)
                        {
                            System.Diagnostics.Trace.TraceError($"Could not delete file '{file.Name}' during uninstall. Probably in use.");
                        }
                    }
                    RecursiveDelete(dir);
                }
            }

            try
            {
                if (!baseDir.FullName.ToLower().Contains("backups"))
                {
                    // A kept Backups folder counts as a subfolder, so its parent stays. Delete is
                    // non-recursive and throws if files remain, which is only traced.
                    if (!baseDir.EnumerateDirectories().Any())
                    {
                        baseDir.Delete();
                    }
                }
            }
            catch (System.Exception ex)
            {
                System.Diagnostics.Trace.TraceError($"Could not delete directory '{baseDir.FullName}' during uninstall. Probably still contains locked files.");
            }

        }
    }
}
