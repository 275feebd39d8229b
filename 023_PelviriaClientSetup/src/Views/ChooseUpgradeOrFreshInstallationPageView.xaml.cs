/*
 * Code-behind for the upgrade-or-fresh choice page; it only loads the markup, and all behaviour
 * sits in the bound view model.
 */
using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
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
