/*
 * Runs the chosen uninstalls in a window showing one status line. Once loaded, it walks the list
 * in order and hands each checked item to the server or client uninstaller by its product type,
 * passing UpdateStatus as their callback. When every listed item was checked, it also deregisters
 * the uninstaller, then reports completion and closes itself.
 */
using Pelviria.Uninstaller.Classes;
using Pelviria.Uninstaller.ViewModels;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Uninstaller.Views;

/// <summary>
/// Interaction logic for UninstallProgressView.xaml
/// </summary>
public partial class UninstallProgressView : Window
{
    
    public UninstallProgressView()
    {
        InitializeComponent();
    }
    public UninstallProgressView(List<InstallationItem> installations)
    {
        InitializeComponent();
        Installations = installations;
    }

    List<InstallationItem> Installations { get; set; }

    /// <summary>
    /// Each message replaces the previous one in the label.
    /// </summary>
    public void UpdateStatus(string str)
    {
        lblStatus.Content = str;
    }

    /// <summary>
    /// An exception from any uninstaller ends this handler, so later items, the deregistration and
    /// the completion message are skipped.
    /// </summary>
    private async void Window_Loaded(object sender, RoutedEventArgs e)
    {
        
        UpdateStatus("Starting uninstall process...");
        await Task.Delay(500);

        foreach (var installation in Installations)
        {
            if(installation.IsSelected)
            {
                // Uninstall this installation
                UpdateStatus("Uninstalling " + installation.ProductType + " at " + installation.Path);
                await Task.Delay(1000);
                // Items are matched by exact product type, and a checked item matching neither
                // constant is only announced.
                if(installation.ProductType == Installation.RegistrationData.ProductTypes.RenvaTra)
                {
                    // Uninstall the server
                    ServerUninstaller sUninstaller = new ServerUninstaller(installation, UpdateStatus);
                    await sUninstaller.Uninstall();
                }
                if(installation.ProductType == Installation.RegistrationData.ProductTypes.PelviriaProClient)
                {
                    // Uninstall the client
                    ClientUninstaller cUninstaller = new ClientUninstaller(installation, UpdateStatus);
                    await cUninstaller.Uninstall();
                }

            }
        }
        // Check if we need to deregister the uninstaller
        if(Installations.Count(x => x.IsSelected) == Installations.Count)
        {
            // Reached only when every listed item was checked: with three listed and two checked,
            // 2 differs from 3 and the uninstaller stays registered.
            UpdateStatus("De-registering uninstaller...");
            Installation.Registrations _registrations = new Installation.Registrations(bit64: false);
            _registrations.DeregisterUninstaller();
            await Task.Delay(500);
        }

        UpdateStatus("Uninstallation complete.");
        await Task.Delay(1000);
        MessageBox.Show($"Uninstallation Complete", "Uninstallation Complete", MessageBoxButton.OK, MessageBoxImage.Information);
        Close();
    }


}
