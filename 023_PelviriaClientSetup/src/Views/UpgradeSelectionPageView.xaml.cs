/*
 * Loads the page's XAML-defined layout; the view adds no logic of its own.
 */
using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for UpgradeSelectionPageView.xaml
    /// </summary>
    public partial class UpgradeSelectionPageView : UserControl
    {
        public UpgradeSelectionPageView()
        {
            InitializeComponent();
        }
    }
}
