/*
 * Code-behind for a user control; its constructor does nothing but load the XAML layout through
 * InitializeComponent.
 */
using System.Windows;
using System.Windows.Controls;
using BrisaTro.ViewModels;

namespace BrisaTro.Views
{
    /// <summary>
    /// Interaction logic for ChooseUpgradeOrFreshInstallationPageView.xaml
    /// </summary>
    public partial class ChooseUpgradeOrFreshInstallationPageView : UserControl
    {
        public ChooseUpgradeOrFreshInstallationPageView()
        {
            InitializeComponent();
        }
    }
}
