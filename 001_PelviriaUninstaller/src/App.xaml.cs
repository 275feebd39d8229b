/*
 * Application_Start turns on IXTETOR.Config.Sandbox when any command-line argument contains
 * "sandbox" in any letter case, and the first match ends the scan.
 */
using System.Windows;

namespace Pelviria.Uninstaller;

/// <summary>
/// Interaction logic for App.xaml
/// </summary>
public partial class App : Application
{
    void Application_Start(object sender, StartupEventArgs args)
    {
        foreach(string arg in args.Args)
        {
            if(arg.ToLower().Contains("sandbox"))
            {
                IXTETOR.Config.Sandbox = true;
                return;
            }
        }

    }
}
