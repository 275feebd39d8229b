/*
 * Decides at startup between an unattended install and the interactive wizard. When the parsed
 * command line holds arguments, it runs the command-line installer and shuts down with its result
 * as the exit code. Otherwise it points the startup window at the main window.
 */
using System;
using System.Windows;
using Pelviria.ClientSetup.Classes.CommandLine;

namespace Pelviria.ClientSetup
{
    public partial class App
    {
        public App()
        {
            Console.WriteLine("Fred");
        }

        private async void App_OnStartup(object sender, StartupEventArgs e)
        {
            var cmdLineArgs = Args.GetInstance();
            cmdLineArgs.ParseArgs(e.Args);

            if (cmdLineArgs.ArgsPresent)
            {
                // Perform install with command line
                var cmdLineInstaller = new Classes.CommandLine.CmdLineInstaller(new Classes.ClientPathBuilder(new Classes.InstallerRegistry()));
                // Shutdown runs only after the install task completes.
                var installed = await cmdLineInstaller.DoInstall();

                // Exits with code 0 once the unattended install succeeds, 1 when it fails.
                Shutdown(installed ? 0 : 1);
            }
            else
            {
                // Set only on this branch, so the command-line path never requests the main window
                // from here.
                StartupUri = new System.Uri("MainWindow.xaml", UriKind.Relative);
            }
        }
    }
}
