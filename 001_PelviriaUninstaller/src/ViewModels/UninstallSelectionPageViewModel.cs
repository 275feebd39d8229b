/*
 * Builds the list of registered installations for the selection window and runs the uninstall
 * command. The constructor reads registrations of all bitness, adds company details to server
 * entries and sorts the list. Uninstall asks for confirmation, opens the progress window modally
 * with the whole list, then offers a feedback dialog and closes the main window.
 */
using Pelviria.Uninstaller.Classes;
using Pelviria.WPF.Framework.Commands;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Input;

namespace Pelviria.Uninstaller.ViewModels
{
    /// <summary>
    /// One row of the selection list. IsSelected carries the user's choice to the progress window,
    /// and IsServer is Visible only for server entries.
    /// </summary>
    public class InstallationItem
    {
        public string? Path { get; set; }
        public string? CompanyName { get; set; }
        public string? Version { get; set; }
        public string? ProductType { get; set; }
        public bool IsSelected { get; set; }
        public Visibility IsServer { get; set; }
    }

    public class UninstallSelectionPageViewModel
    {

        public List<InstallationItem> Installations { get; set; }

        public UninstallSelectionPageViewModel()
        {
            Installations = new List<InstallationItem>();
            Installation.Registrations registrations = new Installation.Registrations();
            // Each registration becomes an unselected item whose version gets a "V" prefix, so 5.2
            // becomes "V5.2". CompanyName starts empty and is filled below for servers only.
            var lst = registrations.GetRegistrationsAllBitness();
            // The type comparisons here use the literal "Pelviria Server", while the uninstall
            // code compares with the ProductTypes constant; the two must stay equal.
            Installations.AddRange(lst.Select(i => new InstallationItem() { Path = i.Path, Version = "V" + i.Version, ProductType = i.ProductType, IsSelected = false, IsServer = (i.ProductType == "Pelviria Server") ? Visibility.Visible : Visibility.Collapsed, CompanyName = "" }));
            foreach (var install in Installations.Where(i => i.ProductType == "Pelviria Server"))
            {
                
                // Shown as "(name - description)", for example "(North - Site A)". A null part
                // concatenates as empty text.
                install.CompanyName = "(" + registrations.GetServerCompanyNameByPathAnyBitness(install.Path) + " - " + registrations.GetServerCompanyDescriptionByPathAnyBitness(install.Path) + ")";
            }

            // Grouped by ProductType in descending order, then by CompanyName. LINQ ordering is
            // stable, so items with equal keys, such as non-server entries whose CompanyName is
            // empty, keep their registry order.
            Installations = Installations.OrderByDescending(x => x.ProductType).ThenBy(x => x.CompanyName).ToList();


            
        }


        internal RelayCommand _uninstallCommand;
        public ICommand UninstallCommand
        {
            get
            {
                // The command is created on first read and then reused. Its CanExecute is
                // CanUninstall, which needs at least one checked item.
                if (_uninstallCommand == null)
                {
                    _uninstallCommand = new RelayCommand(() => Uninstall(), () => CanUninstall());
                }
                return _uninstallCommand;
            }
        }
        public bool CanUninstall()
        {
            return Installations.Any(x => x.IsSelected);
        }
        public void Uninstall()
        {
            // The stronger warning appears when any checked item has the RenvaTra product type,
            // and the count in both messages covers all checked items.
            if (Installations.Any(x => x.IsSelected && x.ProductType == Installation.RegistrationData.ProductTypes.RenvaTra))
            {
                if (MessageBox.Show($"Are you sure you want to uninstall {Installations.Where(x => x.IsSelected).Count()} selected Pelviria component(s)?\n\n" +
               $"We highly recommend backing up any data you wish to keep before uninstalling.", "Confirm Uninstall", MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                {
                    return;
                }
            }
            else if (MessageBox.Show($"Are you sure you want to uninstall {Installations.Where(x => x.IsSelected).Count()} selected Pelviria component(s)?", "Confirm Uninstall", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }


            // The full list is passed and the progress window acts only on items with IsSelected
            // set. ShowDialog blocks until that window closes.
            var progressPage = new Views.UninstallProgressView(Installations);
            progressPage.ShowDialog();

            Feedback.Views.ViewFactory.FeedbackViewFactory fbFactory = new Feedback.Views.ViewFactory.FeedbackViewFactory();
            var fb = fbFactory.GetFeedbackView((int)Pelviria.Feedback.AppLink.Enums.AppLinkType.Uninstallation);
            // Send closes the view with true; the message goes out before the main window closes.
            if (fb.ShowDialog() == true)
                System.Threading.Tasks.Task.Run(() => new Feedback.Classes.FeedbackWebServiceProxy().SendFeedback(fb.ViewModel.Feedback, fb.ViewModel.EmailAddress, 0, Shared.Feedback.Sources.Uninstall)).Wait();
            Application.Current?.MainWindow?.Close();


        }
    }
}
