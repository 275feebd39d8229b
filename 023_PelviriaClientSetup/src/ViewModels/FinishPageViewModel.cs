/*
 * Last wizard page, where cancel ends setup. If launching is ticked, cancel works out the path of
 * Pelviria.exe, starts it in the background and then closes the main window. For an upgrade the
 * path comes from the first selected installation, but only when exactly one was selected.
 * Otherwise it comes from the client path page.
 */
using System.Threading.Tasks;
using System.Windows;
using Pelviria.ClientSetup.Classes;
using Pelviria.Processes;

namespace Pelviria.ClientSetup.ViewModels
{
    public class FinishPageViewModel : PageViewModelBase
    {
        public bool LaunchPelviriaPro { get; set; } = true;
        public bool CanLaunchPelviriaPro { get; set; } = true;

        public FinishPageViewModel(PageContainerViewModel pageContainer) : base(pageContainer)
        {
        }

        public override string DisplayName => "Setup Finished";

        public override bool CanMoveToNextPage => false;

        public override void MoveToNextPage()
        {
        }

        public override bool CanMoveToPreviousPage => false;

        public override void MoveToPreviousPage()
        {
        }

        public override void Cancel()
        {
            if (LaunchPelviriaPro)
            {
                // Stays empty when several upgrades were selected, since no single installation
                // path applies.
                var pelviriaProExecutablePath = string.Empty;

                if (PageContainer.UpgradeSelectionPage.IsUpdateInstall())
                {
                    if (PageContainer.UpgradeSelectionPage.OnlyOneUpdateSelected())
                    {
                        pelviriaProExecutablePath =
                            $@"{PageContainer.UpgradeSelectionPage.FirstSelectedInstallationInstance().Path}\Pelviria.exe";
                    }
                }
                else
                {
                    // Used for any setup that is not an upgrade, including a fresh install beside
                    // an existing one.
                    pelviriaProExecutablePath = $@"{PageContainer.ClientPathInfoPage.ClientInstallPath}\Pelviria.exe";
                }

                var process = new ProcessExecutor(null);
                
                // The task is not awaited, so the window closes without waiting for the launch.
                Task.Run(() =>
                {
                    return process.ExecuteAsync(pelviriaProExecutablePath ?? "", "", true, null);
                });
            }

            // The null-conditional copes with no main window being set.
            Application.Current.MainWindow?.Close();
        }
    }
}
