using Pelviria.Uninstaller.ViewModels;
using Pelviria.Uninstaller.Views;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Uninstaller;

/// <summary>
/// Interaction logic for MainWindow.xaml
/// </summary>
public partial class MainWindow : Window
{

    UninstallSelectionPageViewModel PageViewModel;

    public MainWindow()
    {
        InitializeComponent();
        PageViewModel = new UninstallSelectionPageViewModel();
        this.DataContext = PageViewModel;
    }

    private void listBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
        // The Uninstall button is bound to UninstallCommand, so this enabled state follows ListBox
        // selection rather than the item checkboxes.
        btnUninstall.IsEnabled = listBox.SelectedItems.Count > 0;
    }

    private void btnUninstall_Click(object sender, RoutedEventArgs e)
    {
        // This parameterless view has no installation list, so its Loaded handler would fail on a
        // null list.
        UninstallProgressView w = new UninstallProgressView();
        w.ShowDialog();
        Close();
    }
}
