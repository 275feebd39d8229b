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
        // This enabled state follows ListBox selection rather than the item checkboxes.
        btnUninstall.IsEnabled = listBox.SelectedItems.Count > 0;
    }

    private void btnUninstall_Click(object sender, RoutedEventArgs e)
    {
        // The view model confirms, shows the progress view with the checked installations and
        // closes this window.
        if (PageViewModel.UninstallCommand.CanExecute(null))
            PageViewModel.UninstallCommand.Execute(null);
    }
}
